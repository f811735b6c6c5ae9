' Left out (README): an older MDX editor (PowerMDXEditor is the built one): nothing that builds creates it.
Imports System.Runtime.CompilerServices

Partial Class OlapReportEditor
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    ''' <summary>
    ''' Sets the left offset on a CPTabBase. Like each helper here that takes a target, it receives
    ''' that target as Object and casts it with DirectCast. A target of another type throws
    ''' InvalidCastException, and a Nothing target throws NullReferenceException when the member is
    ''' reached. NoInlining stops the JIT from folding the call into its caller, so every helper
    ''' stays a separate frame in stack traces.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabBaseControlLeftOffset(ByVal target As Object, ByVal value As Integer)
        DirectCast(target, Cydalio.Win.Controls.CPTabBase).ControlLeftOffset = value
    End Sub

    ''' <summary>
    ''' Right-hand counterpart of the left offset setter. The CPTabBase offset setters do not
    ''' range-check the Integer, so any limit on negative or oversized offsets rests with CPTabBase
    ''' itself.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabBaseControlRightOffset(ByVal target As Object, ByVal value As Integer)
        DirectCast(target, Cydalio.Win.Controls.CPTabBase).ControlRightOffset = value
    End Sub

    ''' <summary>
    ''' Top offset on a CPTabBase. No bottom offset setter exists for CPTabBase, unlike the
    ''' SmartPanelViewer and CPHeaderControl groups further down.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabBaseControlTopOffset(ByVal target As Object, ByVal value As Integer)
        DirectCast(target, Cydalio.Win.Controls.CPTabBase).ControlTopOffset = value
    End Sub

    ''' <summary>
    ''' Returns the CPTabPages collection typed as Object. The caller cannot call Add on it directly
    ''' without a cast, so it passes the result to AddTabPage. The reference comes back unchanged
    ''' from the property.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetTabBasePages(ByVal target As Object) As Object
        Return DirectCast(target, Cydalio.Win.Controls.CPTabBase).CPTabPages
    End Function

    ''' <summary>
    ''' Casts the target to OlapReportEditor rather than to a control, so the form instance itself
    ''' must be passed even though the method is Shared. Passing a tab control or page here throws
    ''' InvalidCastException. Returns PageDimensions as Object.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetPageDimensions(ByVal target As Object) As Object
        Return DirectCast(target, OlapReportEditor).PageDimensions
    End Function

    ''' <summary>
    ''' Adds a page to a CPTabPages collection, normally the one returned by GetTabBasePages. Both
    ''' arguments are cast, so the page must be a CPTabPage. The Integer is whatever CPTabPages.Add
    ''' returns, handed back as is.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function AddTabPage(ByVal target As Object, ByVal page As Object) As Integer
        Return DirectCast(target, Cydalio.Win.Controls.CPTabPages).Add(DirectCast(page, Cydalio.Win.Controls.CPTabPage))
    End Function

    ''' <summary>
    ''' Same rule as GetPageDimensions: the target must be the OlapReportEditor instance, and the
    ''' PageMeasures value is returned untyped.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetPageMeasures(ByVal target As Object) As Object
        Return DirectCast(target, OlapReportEditor).PageMeasures
    End Function

    ''' <summary>
    ''' Returns PageSets from the form instance. It shares the same cast and the same failure on any
    ''' other target type.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetPageSets(ByVal target As Object) As Object
        Return DirectCast(target, OlapReportEditor).PageSets
    End Function

    ''' <summary>
    ''' Works on any WinForms Control, not only the Cydalio types. The Control.Dock setter rejects a
    ''' number outside the DockStyle members, for example DirectCast(99, DockStyle), with
    ''' InvalidEnumArgumentException.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetControlDock(ByVal target As Object, ByVal value As DockStyle)
        DirectCast(target, System.Windows.Forms.Control).Dock = value
    End Sub

    ''' <summary>
    ''' Border flag on a CPTabBase. It takes a Boolean value type, so unlike the Object-typed
    ''' setters it cannot receive Nothing.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabBaseDrawBorder(ByVal target As Object, ByVal value As Boolean)
        DirectCast(target, Cydalio.Win.Controls.CPTabBase).DrawBorder = value
    End Sub

    ''' <summary>
    ''' Border colour on a CPTabBase. Color is a structure, so the value passed is copied into the
    ''' property and later changes to the caller's variable do not reach the control.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabBaseDrawBorderColor(ByVal target As Object, ByVal value As Color)
        DirectCast(target, Cydalio.Win.Controls.CPTabBase).DrawBorderColor = value
    End Sub

    ''' <summary>
    ''' First of the setters that require a CPTabControl rather than a CPTabBase. An object that
    ''' passes the CPTabBase casts but is not a CPTabControl throws here. DrawSeperator is spelled
    ''' as the property is.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabControlDrawSeperator(ByVal target As Object, ByVal value As Boolean)
        DirectCast(target, Cydalio.Win.Controls.CPTabControl).DrawSeperator = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabBaseFont(ByVal target As Object, ByVal value As Object)
        ' DirectCast on a reference type lets Nothing through, so a Nothing value is assigned as
        ' Nothing. Any non-Font object throws instead of being converted. The same holds for every
        ' Object-typed value below that is cast to Font, Image, ImageList, Control, String or a
        ' Cydalio type.
        DirectCast(target, Cydalio.Win.Controls.CPTabBase).Font = DirectCast(value, System.Drawing.Font)
    End Sub

    ''' <summary>
    ''' Writes HeaderEndColor on a CPTabControl. HeaderStartColor is set by its own helper, and
    ''' nothing here ties the two together.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabControlHeaderEndColor(ByVal target As Object, ByVal value As Color)
        DirectCast(target, Cydalio.Win.Controls.CPTabControl).HeaderEndColor = value
    End Sub

    ''' <summary>
    ''' Returns the known colour Color.White as a value. Its IsNamedColor is True, which differs
    ''' from a Color built from the same ARGB numbers.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetColorWhite() As Color
        Return Color.White
    End Function

    ''' <summary>
    ''' Header text colour on a CPTabControl. It takes a Color value directly, so callers often pass
    ''' the result of one of the colour getters here.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabControlHeaderForeColor(ByVal target As Object, ByVal value As Color)
        DirectCast(target, Cydalio.Win.Controls.CPTabControl).HeaderForeColor = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabControlHeaderStartColor(ByVal target As Object, ByVal value As Color)
        DirectCast(target, Cydalio.Win.Controls.CPTabControl).HeaderStartColor = value
    End Sub

    ''' <summary>
    ''' HideTabs is a CPTabControl member, so this helper fails on a target that is only a
    ''' CPTabBase.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabControlHideTabs(ByVal target As Object, ByVal value As Boolean)
        DirectCast(target, Cydalio.Win.Controls.CPTabControl).HideTabs = value
    End Sub

    ''' <summary>
    ''' Assigns an ImageList to a CPTabBase. A Nothing value passes the cast, so this can also clear
    ''' the list.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabBaseImageList(ByVal target As Object, ByVal value As Object)
        DirectCast(target, Cydalio.Win.Controls.CPTabBase).ImageList = DirectCast(value, System.Windows.Forms.ImageList)
    End Sub

    ''' <summary>
    ''' Unlike SetViewerColorSchema and SetSmartPanelColorSchema, which assign a ColorSchema member,
    ''' this writes mvarColorSchema on CPTabBase. Any change to that member's name or visibility in
    ''' CPTabBase breaks this line.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabBaseColorSchema(ByVal target As Object, ByVal value As Cydalio.Common.Constants.ColorSchemaEnum)
        DirectCast(target, Cydalio.Win.Controls.CPTabBase).mvarColorSchema = value
    End Sub

    ''' <summary>
    ''' Boolean PositionTop on a CPTabControl.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabControlPositionTop(ByVal target As Object, ByVal value As Boolean)
        DirectCast(target, Cydalio.Win.Controls.CPTabControl).PositionTop = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabBaseRecordFocus(ByVal target As Object, ByVal value As Boolean)
        DirectCast(target, Cydalio.Win.Controls.CPTabBase).RecordFocus = value
    End Sub

    ''' <summary>
    ''' Selects by position. SetTabControlSelectedTabPage selects by page object. Both write to the
    ''' same CPTabControl, so when both are called, the later call sets the selection seen
    ''' afterwards only if CPTabControl keeps the two in step.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabControlSelectedPageIndex(ByVal target As Object, ByVal value As Integer)
        DirectCast(target, Cydalio.Win.Controls.CPTabControl).SelectedPageIndex = value
    End Sub

    ''' <summary>
    ''' Selects by page object. The value must be a CPTabPage, so an index or a title string throws
    ''' instead of being looked up.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabControlSelectedTabPage(ByVal target As Object, ByVal value As Object)
        DirectCast(target, Cydalio.Win.Controls.CPTabControl).SelectedTabPage = DirectCast(value, Cydalio.Win.Controls.CPTabPage)
    End Sub

    ''' <summary>
    ''' ShrinkPagesToFit is a Boolean on CPTabControl. This helper needs a CPTabControl, not just a
    ''' CPTabBase.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabControlShrinkPagesToFit(ByVal target As Object, ByVal value As Boolean)
        DirectCast(target, Cydalio.Win.Controls.CPTabControl).ShrinkPagesToFit = value
    End Sub

    ''' <summary>
    ''' Takes SuperHeaderTypeEnum, the same enum that SetHeaderSuperHeaderType writes to a CPHeader.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabControlSuperHeaderType(ByVal target As Object, ByVal value As Cydalio.Win.Controls.SuperHeaderTypeEnum)
        DirectCast(target, Cydalio.Win.Controls.CPTabControl).SuperHeaderType = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabBaseTabAreaColor(ByVal target As Object, ByVal value As Color)
        DirectCast(target, Cydalio.Win.Controls.CPTabBase).TabAreaColor = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabControlTabBoxInnerColor(ByVal target As Object, ByVal value As Color)
        DirectCast(target, Cydalio.Win.Controls.CPTabControl).TabBoxInnerColor = value
    End Sub

    ''' <summary>
    ''' SystemColors.ControlDark is a system colour. Its ARGB comes from the current Windows
    ''' settings when it is used, so it follows the user's theme rather than a fixed value.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetSystemColorControlDark() As Color
        Return SystemColors.ControlDark
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabControlTabBoxLineColor(ByVal target As Object, ByVal value As Color)
        DirectCast(target, Cydalio.Win.Controls.CPTabControl).TabBoxLineColor = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabControlTabLook(ByVal target As Object, ByVal value As Cydalio.Win.Controls.TabLookEnum)
        DirectCast(target, Cydalio.Win.Controls.CPTabControl).TabLook = value
    End Sub

    ''' <summary>
    ''' StringAlignment is the System.Drawing enum with Near, Center and Far. The value is passed
    ''' straight through without validation.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabControlTextAlignment(ByVal target As Object, ByVal value As StringAlignment)
        DirectCast(target, Cydalio.Win.Controls.CPTabControl).TextAlignment = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabBaseTextColor(ByVal target As Object, ByVal value As Color)
        DirectCast(target, Cydalio.Win.Controls.CPTabBase).TextColor = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabBaseTextInactiveColor(ByVal target As Object, ByVal value As Color)
        DirectCast(target, Cydalio.Win.Controls.CPTabBase).TextInactiveColor = value
    End Sub

    ''' <summary>
    ''' Sets BackColor through the base Control type, so it accepts any WinForms control.
    ''' SetHeaderControlBackColor narrows the same property to CPHeaderControl.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetControlBackColor(ByVal target As Object, ByVal value As Color)
        DirectCast(target, System.Windows.Forms.Control).BackColor = value
    End Sub

    ''' <summary>
    ''' Returns SystemColors.Control, the theme-dependent face colour, resolved in the same way as
    ''' ControlDark.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetSystemColorControl() As Color
        Return SystemColors.Control
    End Function

    ''' <summary>
    ''' BackColor1 and BackColor2 are CPPanel members separate from Control.BackColor. Setting one
    ''' of them does not set the other, and it does not change BackColor.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetPanelBackColor1(ByVal target As Object, ByVal value As Color)
        DirectCast(target, Cydalio.Win.Controls.CPPanel).BackColor1 = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetPanelBackColor2(ByVal target As Object, ByVal value As Color)
        DirectCast(target, Cydalio.Win.Controls.CPPanel).BackColor2 = value
    End Sub

    ''' <summary>
    ''' Hosts a control on a CPTabPage. The value must derive from Control, and Nothing passes the
    ''' cast.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabPageControl(ByVal target As Object, ByVal value As Object)
        DirectCast(target, Cydalio.Win.Controls.CPTabPage).Control = DirectCast(value, System.Windows.Forms.Control)
    End Sub

    ''' <summary>
    ''' DrawBounds takes a Rectangle structure, so the rectangle is copied in and cannot be Nothing.
    ''' An empty rectangle of 0,0,0,0 is passed through unchanged.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetPanelDrawBounds(ByVal target As Object, ByVal value As Rectangle)
        DirectCast(target, Cydalio.Win.Controls.CPPanel).DrawBounds = value
    End Sub

    ''' <summary>
    ''' Image on a CPPanel. A Nothing value clears it, and any non-Image object throws.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetPanelImage(ByVal target As Object, ByVal value As Object)
        DirectCast(target, Cydalio.Win.Controls.CPPanel).Image = DirectCast(value, System.Drawing.Image)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabPageImageList(ByVal target As Object, ByVal value As Object)
        DirectCast(target, Cydalio.Win.Controls.CPTabPage).ImageList = DirectCast(value, System.Windows.Forms.ImageList)
    End Sub

    ''' <summary>
    ''' Marks a single CPTabPage as selected. This is independent of the CPTabControl selection
    ''' helpers above.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabPageSelected(ByVal target As Object, ByVal value As Boolean)
        DirectCast(target, Cydalio.Win.Controls.CPTabPage).Selected = value
    End Sub

    ''' <summary>
    ''' StartFocus must be a Control or Nothing. The helper only stores the reference and does not
    ''' focus anything.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabPageStartFocus(ByVal target As Object, ByVal value As Object)
        DirectCast(target, Cydalio.Win.Controls.CPTabPage).StartFocus = DirectCast(value, System.Windows.Forms.Control)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabPageTitle(ByVal target As Object, ByVal value As Object)
        DirectCast(target, Cydalio.Win.Controls.CPTabPage).Title = DirectCast(value, String)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabPageToolTip(ByVal target As Object, ByVal value As Object)
        DirectCast(target, Cydalio.Win.Controls.CPTabPage).ToolTip = DirectCast(value, String)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetDockingTabShowSingleTab(ByVal target As Object, ByVal value As Boolean)
        ' This requires a ComponentOne C1DockingTab, not a Cydalio tab control. The Cydalio
        ' CPTabControl and CPTabBase types throw here.
        DirectCast(target, C1.Win.C1Command.C1DockingTab).ShowSingleTab = value
    End Sub

    ''' <summary>
    ''' First of the helpers that cast to SmartPanelViewer. Tab and header targets throw in this
    ''' group.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetViewerColorSchema(ByVal target As Object, ByVal value As Cydalio.Common.Constants.ColorSchemaEnum)
        DirectCast(target, Cydalio.Win.Controls.SmartPanelViewer).ColorSchema = value
    End Sub

    ''' <summary>
    ''' SmartPanelViewer has four offset setters, including a bottom offset. None of them checks its
    ''' Integer.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetViewerControlBottomOffset(ByVal target As Object, ByVal value As Integer)
        DirectCast(target, Cydalio.Win.Controls.SmartPanelViewer).ControlBottomOffset = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetViewerControlLeftOffset(ByVal target As Object, ByVal value As Integer)
        DirectCast(target, Cydalio.Win.Controls.SmartPanelViewer).ControlLeftOffset = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetViewerControlRightOffset(ByVal target As Object, ByVal value As Integer)
        DirectCast(target, Cydalio.Win.Controls.SmartPanelViewer).ControlRightOffset = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetViewerControlTopOffset(ByVal target As Object, ByVal value As Integer)
        DirectCast(target, Cydalio.Win.Controls.SmartPanelViewer).ControlTopOffset = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetViewerDrawBorder(ByVal target As Object, ByVal value As Boolean)
        DirectCast(target, Cydalio.Win.Controls.SmartPanelViewer).DrawBorder = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetViewerDrawBorderColor(ByVal target As Object, ByVal value As Color)
        DirectCast(target, Cydalio.Win.Controls.SmartPanelViewer).DrawBorderColor = value
    End Sub

    ''' <summary>
    ''' ID is a String. A number passed as Object throws rather than being turned into text.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetViewerID(ByVal target As Object, ByVal value As Object)
        DirectCast(target, Cydalio.Win.Controls.SmartPanelViewer).ID = DirectCast(value, String)
    End Sub

    ''' <summary>
    ''' Lag is an Integer on the viewer. A separate Lag exists on SmartPanel and is set by
    ''' SetSmartPanelLag.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetViewerLag(ByVal target As Object, ByVal value As Integer)
        DirectCast(target, Cydalio.Win.Controls.SmartPanelViewer).Lag = value
    End Sub

    ''' <summary>
    ''' PanelDirectionEnum is nested inside SmartPanelViewer, so the parameter type is qualified
    ''' through the viewer class.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetViewerPanelDirection(ByVal target As Object, ByVal value As Cydalio.Win.Controls.SmartPanelViewer.PanelDirectionEnum)
        DirectCast(target, Cydalio.Win.Controls.SmartPanelViewer).PanelDirection = value
    End Sub

    ''' <summary>
    ''' PanelPercent is a Decimal. No range is enforced here, so a value such as 150 or -5 reaches
    ''' the viewer as given.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetViewerPanelPercent(ByVal target As Object, ByVal value As Decimal)
        DirectCast(target, Cydalio.Win.Controls.SmartPanelViewer).PanelPercent = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetViewerShowToolTips(ByVal target As Object, ByVal value As Boolean)
        DirectCast(target, Cydalio.Win.Controls.SmartPanelViewer).ShowToolTips = value
    End Sub

    ''' <summary>
    ''' Assigns a SmartPanelGrouper. Nothing passes, and any other type throws.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetViewerSmartPanelGrouper(ByVal target As Object, ByVal value As Object)
        DirectCast(target, Cydalio.Win.Controls.SmartPanelViewer).SmartPanelGrouper = DirectCast(value, Cydalio.Win.Controls.SmartPanelGrouper)
    End Sub

    ''' <summary>
    ''' Returns the viewer's SmartPanels collection as Object, for use with AddSmartPanel.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetViewerSmartPanels(ByVal target As Object) As Object
        Return DirectCast(target, Cydalio.Win.Controls.SmartPanelViewer).SmartPanels
    End Function

    ''' <summary>
    ''' Reads SPTable from the OlapReportEditor instance. The target must be the form, as with the
    ''' other form getters.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetSPTable(ByVal target As Object) As Object
        Return DirectCast(target, OlapReportEditor).SPTable
    End Function

    ''' <summary>
    ''' Adds a SmartPanel to a SmartPanels collection and returns the Integer from SmartPanels.Add
    ''' unchanged. It does not set the panel's viewer; SetSmartPanelViewer does that.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function AddSmartPanel(ByVal target As Object, ByVal panel As Object) As Integer
        Return DirectCast(target, Cydalio.Win.Controls.SmartPanels).Add(DirectCast(panel, Cydalio.Win.Controls.SmartPanel))
    End Function

    ''' <summary>
    ''' Splitter bar size on the viewer, passed as an Integer with no check.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetViewerSplitterbarSize(ByVal target As Object, ByVal value As Integer)
        DirectCast(target, Cydalio.Win.Controls.SmartPanelViewer).SplitterbarSize = value
    End Sub

    ''' <summary>
    ''' Sets Text through the base Control type. CPComponent has its own Text setter below, because
    ''' a CPComponent target is handled by SetComponentText.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetControlText(ByVal target As Object, ByVal value As Object)
        DirectCast(target, System.Windows.Forms.Control).Text = DirectCast(value, String)
    End Sub

    ''' <summary>
    ''' Casts to CPHeaderControl even though BackColor is a Control property, so this rejects
    ''' ordinary controls that SetControlBackColor would accept.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetHeaderControlBackColor(ByVal target As Object, ByVal value As Color)
        DirectCast(target, Cydalio.Win.Controls.CPHeaderControl).BackColor = value
    End Sub

    ''' <summary>
    ''' ColorSchema on a SmartPanel, written through its ColorSchema member. Compare the CPTabBase
    ''' setter, which writes mvarColorSchema.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetSmartPanelColorSchema(ByVal target As Object, ByVal value As Cydalio.Common.Constants.ColorSchemaEnum)
        DirectCast(target, Cydalio.Win.Controls.SmartPanel).ColorSchema = value
    End Sub

    ''' <summary>
    ''' First of the four CPHeaderControl offset setters: bottom, left, right and top, each taking
    ''' an Integer.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetHeaderControlBottomOffset(ByVal target As Object, ByVal value As Integer)
        DirectCast(target, Cydalio.Win.Controls.CPHeaderControl).ControlBottomOffset = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetHeaderControlLeftOffset(ByVal target As Object, ByVal value As Integer)
        DirectCast(target, Cydalio.Win.Controls.CPHeaderControl).ControlLeftOffset = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetHeaderControlRightOffset(ByVal target As Object, ByVal value As Integer)
        DirectCast(target, Cydalio.Win.Controls.CPHeaderControl).ControlRightOffset = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetHeaderControlTopOffset(ByVal target As Object, ByVal value As Integer)
        DirectCast(target, Cydalio.Win.Controls.CPHeaderControl).ControlTopOffset = value
    End Sub

    ''' <summary>
    ''' Returns the CPHeaders collection of a CPHeaderControl, for use with AddHeader.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetHeaderControlHeaders(ByVal target As Object) As Object
        Return DirectCast(target, Cydalio.Win.Controls.CPHeaderControl).CPHeaders
    End Function

    ''' <summary>
    ''' Reads CPHeaderRow from the OlapReportEditor instance, not from a header control.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetCPHeaderRow(ByVal target As Object) As Object
        Return DirectCast(target, OlapReportEditor).CPHeaderRow
    End Function

    ''' <summary>
    ''' Adds a CPHeader to a CPHeaders collection and passes back the Integer from CPHeaders.Add.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function AddHeader(ByVal target As Object, ByVal header As Object) As Integer
        Return DirectCast(target, Cydalio.Win.Controls.CPHeaders).Add(DirectCast(header, Cydalio.Win.Controls.CPHeader))
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetHeaderControlDrawBorder(ByVal target As Object, ByVal value As Boolean)
        DirectCast(target, Cydalio.Win.Controls.CPHeaderControl).DrawBorder = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetHeaderControlDrawBorderColor(ByVal target As Object, ByVal value As Color)
        DirectCast(target, Cydalio.Win.Controls.CPHeaderControl).DrawBorderColor = value
    End Sub

    ''' <summary>
    ''' Font on a CPHeaderControl. Nothing passes, and a non-Font object throws.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetHeaderControlFont(ByVal target As Object, ByVal value As Object)
        DirectCast(target, Cydalio.Win.Controls.CPHeaderControl).Font = DirectCast(value, System.Drawing.Font)
    End Sub

    ''' <summary>
    ''' IsActive is a Boolean on a SmartPanel.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetSmartPanelIsActive(ByVal target As Object, ByVal value As Boolean)
        DirectCast(target, Cydalio.Win.Controls.SmartPanel).IsActive = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetSmartPanelLag(ByVal target As Object, ByVal value As Integer)
        DirectCast(target, Cydalio.Win.Controls.SmartPanel).Lag = value
    End Sub

    ''' <summary>
    ''' OperationText and PanelID are Strings on CPHeaderControl. Both use the same untyped value
    ''' and strict cast.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetHeaderControlOperationText(ByVal target As Object, ByVal value As Object)
        DirectCast(target, Cydalio.Win.Controls.CPHeaderControl).OperationText = DirectCast(value, String)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetHeaderControlPanelID(ByVal target As Object, ByVal value As Object)
        DirectCast(target, Cydalio.Win.Controls.CPHeaderControl).PanelID = DirectCast(value, String)
    End Sub

    ''' <summary>
    ''' The SmartPanel's own PanelPercent, a Decimal separate from the viewer's PanelPercent.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetSmartPanelPanelPercent(ByVal target As Object, ByVal value As Decimal)
        DirectCast(target, Cydalio.Win.Controls.SmartPanel).PanelPercent = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetHeaderControlShowHeaders(ByVal target As Object, ByVal value As Boolean)
        DirectCast(target, Cydalio.Win.Controls.CPHeaderControl).ShowHeaders = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetHeaderControlShowToolTips(ByVal target As Object, ByVal value As Boolean)
        DirectCast(target, Cydalio.Win.Controls.CPHeaderControl).ShowToolTips = value
    End Sub

    ''' <summary>
    ''' Stores the viewer reference on the panel. The value must be a SmartPanelViewer or Nothing.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetSmartPanelViewer(ByVal target As Object, ByVal value As Object)
        DirectCast(target, Cydalio.Win.Controls.SmartPanel).SmartPanelViewer = DirectCast(value, Cydalio.Win.Controls.SmartPanelViewer)
    End Sub

    ''' <summary>
    ''' First of the helpers that cast to CPComponent. The colour, font, image, tag and text setters
    ''' below apply to it.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetComponentBackColor1(ByVal target As Object, ByVal value As Color)
        DirectCast(target, Cydalio.Win.Controls.CPComponent).BackColor1 = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetComponentBackColor2(ByVal target As Object, ByVal value As Color)
        DirectCast(target, Cydalio.Win.Controls.CPComponent).BackColor2 = value
    End Sub

    ''' <summary>
    ''' DrawBounds on a CPHeader, copied in as a Rectangle value.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetHeaderDrawBounds(ByVal target As Object, ByVal value As Rectangle)
        DirectCast(target, Cydalio.Win.Controls.CPHeader).DrawBounds = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetHeaderExtraText(ByVal target As Object, ByVal value As Object)
        DirectCast(target, Cydalio.Win.Controls.CPHeader).ExtraText = DirectCast(value, String)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetComponentFont(ByVal target As Object, ByVal value As Object)
        DirectCast(target, Cydalio.Win.Controls.CPComponent).Font = DirectCast(value, System.Drawing.Font)
    End Sub

    ''' <summary>
    ''' Returns Color.Black, a named known colour, in the same way as GetColorWhite.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetColorBlack() As Color
        Return Color.Black
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetComponentForeColor(ByVal target As Object, ByVal value As Color)
        DirectCast(target, Cydalio.Win.Controls.CPComponent).ForeColor = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetComponentImage(ByVal target As Object, ByVal value As Object)
        DirectCast(target, Cydalio.Win.Controls.CPComponent).Image = DirectCast(value, System.Drawing.Image)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetComponentImageList(ByVal target As Object, ByVal value As Object)
        DirectCast(target, Cydalio.Win.Controls.CPComponent).ImageList = DirectCast(value, System.Windows.Forms.ImageList)
    End Sub

    ''' <summary>
    ''' ImagePositionLeft, Indent, ShowBusy and ShowError are CPHeader members. Each value is a
    ''' plain Integer or Boolean passed straight through.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetHeaderImagePositionLeft(ByVal target As Object, ByVal value As Boolean)
        DirectCast(target, Cydalio.Win.Controls.CPHeader).ImagePositionLeft = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetHeaderIndent(ByVal target As Object, ByVal value As Integer)
        DirectCast(target, Cydalio.Win.Controls.CPHeader).Indent = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetHeaderShowBusy(ByVal target As Object, ByVal value As Boolean)
        DirectCast(target, Cydalio.Win.Controls.CPHeader).ShowBusy = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetHeaderShowError(ByVal target As Object, ByVal value As Boolean)
        DirectCast(target, Cydalio.Win.Controls.CPHeader).ShowError = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetHeaderSuperHeaderType(ByVal target As Object, ByVal value As Cydalio.Win.Controls.SuperHeaderTypeEnum)
        DirectCast(target, Cydalio.Win.Controls.CPHeader).SuperHeaderType = value
    End Sub

    ''' <summary>
    ''' Tag is assigned without any cast, so any object, including Nothing, is stored as given. It
    ''' is the only Object-typed value here that is not narrowed.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetComponentTag(ByVal target As Object, ByVal value As Object)
        DirectCast(target, Cydalio.Win.Controls.CPComponent).Tag = value
    End Sub

    ''' <summary>
    ''' Text on a CPComponent, cast strictly to String.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetComponentText(ByVal target As Object, ByVal value As Object)
        DirectCast(target, Cydalio.Win.Controls.CPComponent).Text = DirectCast(value, String)
    End Sub
End Class
