' Left out (README): a segmentation window of another design (PowerSegmentation is the built one): nothing that builds creates it.
Partial Class SegmentationWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    ''' <summary>
    ''' Every helper in this class takes its target as Object, converts it with CType and then makes
    ''' one member access. A caller can hold any reference, but a value of the wrong type raises
    ''' InvalidCastException, and Nothing raises NullReferenceException at the member access.
    ''' </summary>
    Friend Shared Sub SetStartPosition(ByVal c As Object, ByVal d As FormStartPosition)
        CType(c, Form).StartPosition = d
    End Sub

    ''' <summary>
    ''' DirectCast to String lets Nothing through unchanged. A value that is not a String, such as a
    ''' boxed Integer, throws here instead of being converted to text the way CType would.
    ''' </summary>
    Friend Shared Sub SetFormText(ByVal c As Object, ByVal d As Object)
        CType(c, Form).Text = DirectCast(d, String)
    End Sub

    ''' <summary>
    ''' VisualStyleHolder belongs to the ribbon form type, so c must be a C1RibbonForm and not just
    ''' any Form.
    ''' </summary>
    Friend Shared Sub SetVisualStyleHolder(ByVal c As Object, ByVal d As C1.Win.C1Ribbon.VisualStyle)
        CType(c, C1.Win.C1Ribbon.C1RibbonForm).VisualStyleHolder = d
    End Sub

    ''' <summary>
    ''' The cast is to the ISupportInitialize interface, so any component that implements it can be
    ''' passed. Under that interface's contract, EndInit closes a BeginInit made earlier on the same
    ''' object.
    ''' </summary>
    Friend Shared Sub EndInitialize(ByVal c As Object)
        CType(c, System.ComponentModel.ISupportInitialize).EndInit()
    End Sub

    ''' <summary>
    ''' d goes straight to ResumeLayout. True lays out pending changes at once, and False leaves
    ''' them for a later layout pass such as PerformControlLayout.
    ''' </summary>
    Friend Shared Sub ResumeControlLayout(ByVal c As Object, ByVal d As Boolean)
        CType(c, Control).ResumeLayout(d)
    End Sub

    Friend Shared Sub PerformControlLayout(ByVal c As Object)
        CType(c, Control).PerformLayout()
    End Sub

    ''' <summary>
    ''' RemoveHandler detaches a delegate equal to d, meaning the same target and method that were
    ''' added. Removing a delegate that is not attached does nothing and raises no error.
    ''' </summary>
    Friend Shared Sub RemoveRibbonButtonClick(ByVal c As Object, ByVal d As Object)
        RemoveHandler CType(c, C1.Win.C1Ribbon.RibbonButton).Click, CType(d, EventHandler)
    End Sub

    Friend Shared Sub AddRibbonButtonClick(ByVal c As Object, ByVal d As Object)
        AddHandler CType(c, C1.Win.C1Ribbon.RibbonButton).Click, CType(d, EventHandler)
    End Sub

    ''' <summary>
    ''' TabPageClosing uses the cancellable TabPageCancelEventHandler, while TabPageClosed uses
    ''' TabPageEventHandler. The d given to each add or remove pair must be of the matching delegate
    ''' type, or the CType fails.
    ''' </summary>
    Friend Shared Sub RemoveTabPageClosing(ByVal c As Object, ByVal d As Object)
        RemoveHandler CType(c, C1.Win.C1Command.C1DockingTab).TabPageClosing, CType(d, C1.Win.C1Command.TabPageCancelEventHandler)
    End Sub

    Friend Shared Sub RemoveTabPageClosed(ByVal c As Object, ByVal d As Object)
        RemoveHandler CType(c, C1.Win.C1Command.C1DockingTab).TabPageClosed, CType(d, C1.Win.C1Command.TabPageEventHandler)
    End Sub

    ''' <summary>
    ''' SelectedIndexChanged takes a plain EventHandler, like the ribbon button Click helpers above.
    ''' </summary>
    Friend Shared Sub RemoveTabSelectedIndexChanged(ByVal c As Object, ByVal d As Object)
        RemoveHandler CType(c, C1.Win.C1Command.C1DockingTab).SelectedIndexChanged, CType(d, EventHandler)
    End Sub

    Friend Shared Sub AddTabPageClosing(ByVal c As Object, ByVal d As Object)
        AddHandler CType(c, C1.Win.C1Command.C1DockingTab).TabPageClosing, CType(d, C1.Win.C1Command.TabPageCancelEventHandler)
    End Sub

    Friend Shared Sub AddTabPageClosed(ByVal c As Object, ByVal d As Object)
        AddHandler CType(c, C1.Win.C1Command.C1DockingTab).TabPageClosed, CType(d, C1.Win.C1Command.TabPageEventHandler)
    End Sub

    Friend Shared Sub AddTabSelectedIndexChanged(ByVal c As Object, ByVal d As Object)
        AddHandler CType(c, C1.Win.C1Command.C1DockingTab).SelectedIndexChanged, CType(d, EventHandler)
    End Sub

    ''' <summary>
    ''' Each GetElement function returns one entry of the PowerPanels resources through the
    ''' generated My.Resources accessor, typed as Object. Callers pass it on to setters such as
    ''' SetFormText or SetRibbonItemToolTip, which cast it back with DirectCast.
    ''' </summary>
    Friend Shared Function GetElementCubeObjects() As Object
        Return My.Resources.PowerPanels.ELEMENT_CUBE_OBJECTS
    End Function

    Friend Shared Function GetElementDimensions() As Object
        Return My.Resources.PowerPanels.ELEMENT_DIMENSIONS
    End Function

    Friend Shared Function GetElementMeasures() As Object
        Return My.Resources.PowerPanels.ELEMENT_MEASURES
    End Function

    Friend Shared Function GetElementSets() As Object
        Return My.Resources.PowerPanels.ELEMENT_SETS
    End Function

    Friend Shared Function GetElementHome() As Object
        Return My.Resources.PowerPanels.ELEMENT_HOME
    End Function

    Friend Shared Function GetElementAnalysis() As Object
        Return My.Resources.PowerPanels.ELEMENT_ANALYSIS
    End Function

    Friend Shared Function GetElementSegmentation() As Object
        Return My.Resources.PowerPanels.ELEMENT_SEGMENTATION
    End Function

    Friend Shared Function GetElementGeneral() As Object
        Return My.Resources.PowerPanels.ELEMENT_GENERAL
    End Function

    Friend Shared Function GetElementMeasureGroup() As Object
        Return My.Resources.PowerPanels.ELEMENT_MEASURE_GROUP
    End Function

    Friend Shared Function GetElementSettings() As Object
        Return My.Resources.PowerPanels.ELEMENT_SETTINGS
    End Function

    Friend Shared Function GetElementGraph() As Object
        Return My.Resources.PowerPanels.ELEMENT_GRAPH
    End Function

    Friend Shared Function GetElementConnect() As Object
        Return My.Resources.PowerPanels.ELEMENT_CONNECT
    End Function

    Friend Shared Function GetElementFilters() As Object
        Return My.Resources.PowerPanels.ELEMENT_FILTERS
    End Function

    Friend Shared Function GetElementSaveAs() As Object
        Return My.Resources.PowerPanels.ELEMENT_SAVE_AS
    End Function

    Friend Shared Function GetElementExecute() As Object
        Return My.Resources.PowerPanels.ELEMENT_EXECUTE
    End Function

    ''' <summary>
    ''' The resource key is used exactly as it is spelled in the PowerPanels resources. The accessor
    ''' name must match that key for this to compile.
    ''' </summary>
    Friend Shared Function GetElementSegmentationAnalysis() As Object
        Return My.Resources.PowerPanels.ELEMENT_SEGEMENTATION_ANALYIS
    End Function

    Friend Shared Function GetElementSelectedMeasure() As Object
        Return My.Resources.PowerPanels.ELEMENT_SELECTED_MEASURE
    End Function

    Friend Shared Function GetElementSegmentationBasedOn() As Object
        Return My.Resources.PowerPanels.ELEMENT_SEGMENTATION_BASED_ON
    End Function

    Friend Shared Function GetElementView() As Object
        Return My.Resources.PowerPanels.ELEMENT_VIEW
    End Function

    Friend Shared Function GetElementDefault() As Object
        Return My.Resources.PowerPanels.ELEMENT_DEFAULT
    End Function

    Friend Shared Function GetElementContribution() As Object
        Return My.Resources.PowerPanels.ELEMENT_CONTRIBUTION
    End Function

    Friend Shared Function GetElementMembers() As Object
        Return My.Resources.PowerPanels.ELEMENT_MEMBERS
    End Function

    Friend Shared Function GetElementSimulationSource() As Object
        Return My.Resources.PowerPanels.ELEMENT_SIMULATION_SOURCE
    End Function

    Friend Shared Function GetElementDefaultData() As Object
        Return My.Resources.PowerPanels.ELEMENT_DEFAULT_DATA
    End Function

    Friend Shared Function GetElementContributionData() As Object
        Return My.Resources.PowerPanels.ELEMENT_CONTRIBUTION_DATA
    End Function

    Friend Shared Function GetElementMembersData() As Object
        Return My.Resources.PowerPanels.ELEMENT_MEMBERS_DATA
    End Function

    Friend Shared Function GetElementSegments() As Object
        Return My.Resources.PowerPanels.ELEMENT_SEGMENTS
    End Function

    Friend Shared Function GetElementSmall() As Object
        Return My.Resources.PowerPanels.ELEMENT_SMALL
    End Function

    Friend Shared Function GetElementMedium() As Object
        Return My.Resources.PowerPanels.ELEMENT_MEDIUM
    End Function

    Friend Shared Function GetElementLarge() As Object
        Return My.Resources.PowerPanels.ELEMENT_LARGE
    End Function

    ''' <summary>
    ''' CollectionBase.Count reports the items in its inner list. An empty collection gives 0, which
    ''' GetSegmentationLevel callers can check before indexing.
    ''' </summary>
    Friend Shared Function GetCollectionCount(ByVal c As Object) As Integer
        Return CType(c, CollectionBase).Count
    End Function

    Friend Shared Sub SetNumericBoxLabel(ByVal c As Object, ByVal d As Object)
        CType(c, C1.Win.C1Ribbon.RibbonNumericBox).Label = DirectCast(d, String)
    End Sub

    ''' <summary>
    ''' Minimum and Maximum are Decimal. Setting both bounds before SetNumericBoxValue keeps the
    ''' later value inside the intended range.
    ''' </summary>
    Friend Shared Sub SetNumericBoxMinimum(ByVal c As Object, ByVal d As Decimal)
        CType(c, C1.Win.C1Ribbon.RibbonNumericBox).Minimum = d
    End Sub

    Friend Shared Function GetElementMaxMembers() As Object
        Return My.Resources.PowerPanels.ELEMENT_MAX_MEMBERS
    End Function

    Friend Shared Sub SetNumericBoxMaximum(ByVal c As Object, ByVal d As Decimal)
        CType(c, C1.Win.C1Ribbon.RibbonNumericBox).Maximum = d
    End Sub

    ''' <summary>
    ''' d must be an EventHandler. ValueChanged on the numeric box follows the same add pattern as
    ''' the button Click helpers.
    ''' </summary>
    Friend Shared Sub AddNumericBoxValueChanged(ByVal c As Object, ByVal d As Object)
        AddHandler CType(c, C1.Win.C1Ribbon.RibbonNumericBox).ValueChanged, CType(d, EventHandler)
    End Sub

    ''' <summary>
    ''' The window's SegmentationControl is returned as Object. It is meant to be fed to
    ''' SetNodeSize, GetNodeSize, GetControlSAData, GetPivotMeasure and the other helpers that cast
    ''' back to SegmentationControl.
    ''' </summary>
    Friend Shared Function GetSegmentationControl(ByVal c As Object) As Object
        Return CType(c, SegmentationWindow).SegmentationControl
    End Function

    Friend Shared Sub SetTogglePressed(ByVal c As Object, ByVal d As Boolean)
        CType(c, C1.Win.C1Ribbon.RibbonToggleButton).Pressed = d
    End Sub

    ''' <summary>
    ''' SANodeSize is typed by SANodeSizeEnum, so callers pass an enum member directly rather than
    ''' an Object that needs a cast.
    ''' </summary>
    Friend Shared Sub SetNodeSize(ByVal c As Object, ByVal d As Cydalio.BIAnalysis.Segmentation.SANodeSizeEnum)
        CType(c, Cydalio.BIAnalysis.Segmentation.SegmentationControl).SANodeSize = d
    End Sub

    Friend Shared Function GetNodeSize(ByVal c As Object) As Cydalio.BIAnalysis.Segmentation.SANodeSizeEnum
        Return CType(c, Cydalio.BIAnalysis.Segmentation.SegmentationControl).SANodeSize
    End Function

    ''' <summary>
    ''' The SAData returned here is the object that GetMaxNodes and GetMaxMembers expect. A typical
    ''' chain is GetMaxMembers(GetControlSAData(GetSegmentationControl(window))).
    ''' </summary>
    Friend Shared Function GetControlSAData(ByVal c As Object) As Object
        Return CType(c, Cydalio.BIAnalysis.Segmentation.SegmentationControl).SAData
    End Function

    Friend Shared Function GetMaxNodes(ByVal c As Object) As Integer
        Return CType(c, Cydalio.BIAnalysis.Segmentation.SAData).MaxNodes
    End Function

    ''' <summary>
    ''' An Integer from GetMaxNodes or GetMaxMembers widens to Decimal implicitly when passed here,
    ''' so 25 becomes 25D with no explicit conversion.
    ''' </summary>
    Friend Shared Sub SetNumericBoxValue(ByVal c As Object, ByVal d As Decimal)
        CType(c, C1.Win.C1Ribbon.RibbonNumericBox).Value = d
    End Sub

    Friend Shared Function GetMaxMembers(ByVal c As Object) As Integer
        Return CType(c, Cydalio.BIAnalysis.Segmentation.SAData).MaxMembers
    End Function

    ''' <summary>
    ''' This starts the measure chain. Check MeasureHasSegmentation on the returned PivotMeasure
    ''' before GetMeasureSegmentation, then read the summary, cells or Type from the Segmentation it
    ''' returns.
    ''' </summary>
    Friend Shared Function GetPivotMeasure(ByVal c As Object) As Object
        Return CType(c, Cydalio.BIAnalysis.Segmentation.SegmentationControl).PivotMeasure
    End Function

    Friend Shared Function MeasureHasSegmentation(ByVal c As Object) As Boolean
        Return CType(c, Cydalio.Olap.Data.PivotMeasure).IsSegmentationDefined
    End Function

    Friend Shared Function GetMeasureSegmentation(ByVal c As Object) As Object
        Return CType(c, Cydalio.Olap.Data.PivotMeasure).Segmentation
    End Function

    ''' <summary>
    ''' The property is read as SegementationSummary, spelled exactly as the Segmentation type
    ''' declares it.
    ''' </summary>
    Friend Shared Function GetSegmentationSummary(ByVal c As Object) As Object
        Return CType(c, Cydalio.Olap.Data.Segmentation).SegementationSummary
    End Function

    Friend Shared Function GetSegmentationCells(ByVal c As Object) As Object
        Return CType(c, Cydalio.Olap.Data.Segmentation).SegmentationCells
    End Function

    ''' <summary>
    ''' The cast demands a List(Of ISegmentationCell) exactly. Another list type holding the same
    ''' cells would fail the conversion.
    ''' </summary>
    Friend Shared Function GetSegmentationCellCount(ByVal c As Object) As Integer
        Return CType(c, List(Of Cydalio.Olap.Data.ISegmentationCell)).Count
    End Function

    ''' <summary>
    ''' The cast is to the RibbonItem base type, so this works for any ribbon item, including
    ''' buttons, toggle buttons, split buttons and numeric boxes. The same holds for the tooltip and
    ''' Tag helpers below.
    ''' </summary>
    Friend Shared Function IsRibbonItemEnabled(ByVal c As Object) As Boolean
        Return CType(c, C1.Win.C1Ribbon.RibbonItem).Enabled
    End Function

    Friend Shared Function GetSegmentsGraphExplorer(ByVal c As Object) As Object
        Return CType(c, SegmentationWindow).SegmentsGraph2DExplorer
    End Function

    ''' <summary>
    ''' TabVisible is read from the docking tab page, so c must be a C1DockingTabPage and not the
    ''' C1DockingTab that owns it.
    ''' </summary>
    Friend Shared Function IsTabVisible(ByVal c As Object) As Boolean
        Return CType(c, C1.Win.C1Command.C1DockingTabPage).TabVisible
    End Function

    Friend Shared Function GetParetoGraphExplorer(ByVal c As Object) As Object
        Return CType(c, SegmentationWindow).ParetoGraph2DExplorer
    End Function

    Friend Shared Function GetSegmentationLevels(ByVal c As Object) As Object
        Return CType(c, Cydalio.BIAnalysis.Segmentation.SegmentationControl).SegmentationLevels
    End Function

    ''' <summary>
    ''' d goes to the SegmentationLevels indexer unchecked. An index below 0 or at or beyond the
    ''' count from GetCollectionCount fails inside that indexer.
    ''' </summary>
    Friend Shared Function GetSegmentationLevel(ByVal c As Object, ByVal d As Integer) As Object
        Return CType(c, Cydalio.BIAnalysis.Segmentation.SegmentationLevels)(d)
    End Function

    ''' <summary>
    ''' ClearCollection shares the CollectionBase cast with GetCollectionCount and
    ''' GetCollectionEnumerator. After Clear, GetCollectionCount on the same object returns 0.
    ''' </summary>
    Friend Shared Sub ClearCollection(ByVal c As Object)
        CType(c, CollectionBase).Clear()
    End Sub

    ''' <summary>
    ''' ExtractFilterInfo runs on the control itself and returns nothing. The control's filters are
    ''' read separately through GetPivotFilters.
    ''' </summary>
    Friend Shared Sub CallExtractFilterInfo(ByVal c As Object)
        CType(c, Cydalio.BIAnalysis.Segmentation.SegmentationControl).ExtractFilterInfo()
    End Sub

    Friend Shared Function GetPivotFilters(ByVal c As Object) As Object
        Return CType(c, Cydalio.BIAnalysis.Segmentation.SegmentationControl).PivotFilters
    End Function

    ''' <summary>
    ''' Like GetSegmentationCellCount, this needs exactly a List(Of PivotFilter).
    ''' </summary>
    Friend Shared Function GetPivotFilterCount(ByVal c As Object) As Integer
        Return CType(c, List(Of Cydalio.Olap.Data.PivotFilter)).Count
    End Function

    Friend Shared Function GetFilterCaption(ByVal c As Object) As Object
        Return CType(c, Cydalio.Olap.Data.PivotFilter).Caption
    End Function

    ''' <summary>
    ''' String.IsNullOrEmpty is True both for Nothing and for an empty string, so a caption that is
    ''' missing or blank is handled the same way. Checking it first protects GetTextLength, which
    ''' throws on Nothing.
    ''' </summary>
    Friend Shared Function IsTextNullOrEmpty(ByVal c As Object) As Boolean
        Return String.IsNullOrEmpty(DirectCast(c, String))
    End Function

    Friend Shared Sub SetRibbonItemToolTip(ByVal c As Object, ByVal d As Object)
        CType(c, C1.Win.C1Ribbon.RibbonItem).ToolTip = DirectCast(d, String)
    End Sub

    ''' <summary>
    ''' GetTextLength, MinOf, GetSubstring and ConcatText combine to shorten text. With a
    ''' 40-character caption and a limit of 30, MinOf(40, 30) gives 30, GetSubstring(text, 0, 30)
    ''' takes the first 30 characters, and ConcatText appends a suffix.
    ''' </summary>
    Friend Shared Function GetTextLength(ByVal c As Object) As Integer
        Return DirectCast(c, String).Length
    End Function

    Friend Shared Function MinOf(ByVal c As Integer, ByVal d As Integer) As Integer
        Return Math.Min(c, d)
    End Function

    ''' <summary>
    ''' Substring throws ArgumentOutOfRangeException when start plus length exceeds the string's
    ''' Length. Clamping the length with MinOf against GetTextLength keeps the call in range.
    ''' </summary>
    Friend Shared Function GetSubstring(ByVal c As Object, ByVal d As Integer, ByVal e As Integer) As Object
        Return DirectCast(c, String).Substring(d, e)
    End Function

    ''' <summary>
    ''' String.Concat treats a Nothing argument as an empty string, so concatenating with Nothing
    ''' returns the other text unchanged.
    ''' </summary>
    Friend Shared Function ConcatText(ByVal c As Object, ByVal d As Object) As Object
        Return String.Concat(DirectCast(c, String), DirectCast(d, String))
    End Function

    ''' <summary>
    ''' GetImageList16 and GetImageList32 give the window's two image lists. Their images are
    ''' reached through GetImages and then GetImageAt, whose index must be below the collection's
    ''' count or the ImageCollection indexer throws.
    ''' </summary>
    Friend Shared Function GetImageList16(ByVal c As Object) As Object
        Return CType(c, SegmentationWindow).ImageList16
    End Function

    Friend Shared Function GetImages(ByVal c As Object) As Object
        Return CType(c, ImageList).Images
    End Function

    Friend Shared Function GetImageAt(ByVal c As Object, ByVal d As Integer) As Object
        Return CType(c, ImageList.ImageCollection)(d)
    End Function

    ''' <summary>
    ''' The filter's Hierarchy is returned as Object for IsMeasureHierarchy, which casts it to the
    ''' Connectors.Olap Hierarchy type.
    ''' </summary>
    Friend Shared Function GetFilterHierarchy(ByVal c As Object) As Object
        Return CType(c, Cydalio.Olap.Data.PivotFilter).Hierarchy
    End Function

    Friend Shared Function IsMeasureHierarchy(ByVal c As Object) As Boolean
        Return CType(c, Cydalio.Connectors.Olap.Hierarchy).IsMeasureHierarchy
    End Function

    Friend Shared Sub SetRibbonItemTag(ByVal c As Object, ByVal d As Object)
        CType(c, C1.Win.C1Ribbon.RibbonItem).Tag = d
    End Sub

    Friend Shared Function GetImageList32(ByVal c As Object) As Object
        Return CType(c, SegmentationWindow).ImageList32
    End Function

    Friend Shared Sub SetSplitButtonText(ByVal c As Object, ByVal d As Object)
        CType(c, C1.Win.C1Ribbon.RibbonSplitButton).Text = DirectCast(d, String)
    End Sub

    Friend Shared Sub AddSplitButtonClick(ByVal c As Object, ByVal d As Object)
        AddHandler CType(c, C1.Win.C1Ribbon.RibbonSplitButton).Click, CType(d, EventHandler)
    End Sub

    ''' <summary>
    ''' ResetSegmentationMenus runs on the window instance passed in, not on a shared member.
    ''' </summary>
    Friend Shared Sub CallResetSegmentationMenus(ByVal c As Object)
        CType(c, SegmentationWindow).ResetSegmentationMenus()
    End Sub

    Friend Shared Function IsMeasureNumeric(ByVal c As Object) As Boolean
        Return CType(c, Cydalio.Olap.Data.PivotMeasure).IsNumeric
    End Function

    Friend Shared Function GetMeasureCaption(ByVal c As Object) As Object
        Return CType(c, Cydalio.Olap.Data.PivotMeasure).Caption
    End Function

    ''' <summary>
    ''' The usual enumeration order is to call MoveEnumeratorNext and read GetEnumeratorCurrent only
    ''' while it returned True. Current is invalid before the first MoveNext and after MoveNext
    ''' returns False. Changing the collection during the loop invalidates the enumerator.
    ''' </summary>
    Friend Shared Function GetCollectionEnumerator(ByVal c As Object) As Object
        Return CType(c, CollectionBase).GetEnumerator()
    End Function

    Friend Shared Function GetEnumeratorCurrent(ByVal c As Object) As Object
        Return CType(c, IEnumerator).Current
    End Function

    ''' <summary>
    ''' The Tag comes back exactly as SetRibbonItemTag stored it, so a measure placed there earlier
    ''' can be read back and matched by name.
    ''' </summary>
    Friend Shared Function GetRibbonItemTag(ByVal c As Object) As Object
        Return CType(c, C1.Win.C1Ribbon.RibbonItem).Tag
    End Function

    Friend Shared Function GetMeasureName(ByVal c As Object) As Object
        Return CType(c, Cydalio.Olap.Data.PivotMeasure).Name
    End Function

    ''' <summary>
    ''' ToUpper uses the current culture's casing rules.
    ''' </summary>
    Friend Shared Function ToUpperText(ByVal c As Object) As Object
        Return DirectCast(c, String).ToUpper()
    End Function

    ''' <summary>
    ''' String.Equals here is ordinal and case-sensitive. Comparing two ToUpperText results gives a
    ''' case-insensitive match: "Sales" and "SALES" both become "SALES", so the result is True. A
    ''' Nothing c throws, and a Nothing d gives False.
    ''' </summary>
    Friend Shared Function TextEquals(ByVal c As Object, ByVal d As Object) As Boolean
        Return DirectCast(c, String).Equals(DirectCast(d, String))
    End Function

    Friend Shared Function MoveEnumeratorNext(ByVal c As Object) As Boolean
        Return CType(c, IEnumerator).MoveNext()
    End Function

    Friend Shared Function GetElementEdit() As Object
        Return My.Resources.PowerPanels.ELEMENT_EDIT
    End Function

    Friend Shared Function GetElementDelete() As Object
        Return My.Resources.PowerPanels.ELEMENT_DELETE
    End Function

    ''' <summary>
    ''' This calls the window's handler directly, with d as the sender and e cast to EventArgs, as
    ''' if the event had fired. Because CType passes Nothing through, e may be Nothing.
    ''' </summary>
    Friend Shared Sub CallOnRBExplorerSegmentation(ByVal c As Object, ByVal d As Object, ByVal e As Object)
        CType(c, SegmentationWindow).OnRBExplorerSegmentation(d, CType(e, EventArgs))
    End Sub

    ''' <summary>
    ''' The explorer returned here is what GetCPTabControl and GetSimulationSource expect. Both cast
    ''' it to SegmentationExplorer.
    ''' </summary>
    Friend Shared Function GetSegmentationExplorer(ByVal c As Object) As Object
        Return CType(c, SegmentationWindow).SegmentationExplorer
    End Function

    Friend Shared Function GetCPTabControl(ByVal c As Object) As Object
        Return CType(c, SegmentationExplorer).CPTabControl
    End Function

    Friend Shared Function GetSimulationSource(ByVal c As Object) As Object
        Return CType(c, SegmentationExplorer).SimulationSource
    End Function

    Friend Shared Function GetWindowSegmentation(ByVal c As Object) As Object
        Return CType(c, SegmentationWindow).Segmentation
    End Function

    ''' <summary>
    ''' Type reads the segmentation kind as a SegmentationEnum, for example from the object that
    ''' GetWindowSegmentation or GetMeasureSegmentation returns.
    ''' </summary>
    Friend Shared Function GetSegmentationType(ByVal c As Object) As Cydalio.Common.Analysis.SegmentationEnum
        Return CType(c, Cydalio.Olap.Data.Segmentation).Type
    End Function

End Class
