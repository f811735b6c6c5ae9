' Left out (README): a segmentation window of another design (PowerSegmentation is the built one): nothing that builds creates it.
Imports System.Runtime.CompilerServices

Partial Class SegmentationWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetColorWhite() As System.Drawing.Color
        Return System.Drawing.Color.White
    End Function

    ''' <summary>
    ''' Each setter below follows one pattern: c comes in as Object and DirectCast checks its type
    ''' without converting it. An object that is neither a CPTabControl nor derived from one throws
    ''' InvalidCastException. Nothing passes the cast and then throws NullReferenceException on the
    ''' property assignment. The Color value d is a structure, so the control receives its own copy.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabHeaderForeColor(c As Object, d As System.Drawing.Color)
        DirectCast(c, Cydalio.Win.Controls.CPTabControl).HeaderForeColor = d
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabHeaderStartColor(c As Object, d As System.Drawing.Color)
        DirectCast(c, Cydalio.Win.Controls.CPTabControl).HeaderStartColor = d
    End Sub

    ''' <summary>
    ''' HideTabs takes a plain Boolean, so no cast is needed on d; only c is type-checked.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabHideTabs(c As Object, d As Boolean)
        DirectCast(c, Cydalio.Win.Controls.CPTabControl).HideTabs = d
    End Sub

    ''' <summary>
    ''' The target is CPTabBase, not CPTabControl, so any control derived from CPTabBase is accepted
    ''' here. d must be an ImageList or Nothing; Nothing survives DirectCast and is assigned as is.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabBaseImageList(c As Object, d As Object)
        DirectCast(c, Cydalio.Win.Controls.CPTabBase).ImageList = DirectCast(d, System.Windows.Forms.ImageList)
    End Sub


    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabPositionTop(c As Object, d As Boolean)
        DirectCast(c, Cydalio.Win.Controls.CPTabControl).PositionTop = d
    End Sub

    ''' <summary>
    ''' RecordFocus is also set through the CPTabBase type, like ImageList, TabAreaColor and the two
    ''' text colors below.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabBaseRecordFocus(c As Object, d As Boolean)
        DirectCast(c, Cydalio.Win.Controls.CPTabBase).RecordFocus = d
    End Sub

    ''' <summary>
    ''' The index is passed through unchecked. Whether a negative or too-large value is rejected or
    ''' clamped depends entirely on the control's SelectedPageIndex setter.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabSelectedPageIndex(c As Object, d As Integer)
        DirectCast(c, Cydalio.Win.Controls.CPTabControl).SelectedPageIndex = d
    End Sub

    ''' <summary>
    ''' Selecting by page object instead of by index. d must be a CPTabPage, so a page from another
    ''' tab control type fails the cast before anything is assigned.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabSelectedTabPage(c As Object, d As Object)
        DirectCast(c, Cydalio.Win.Controls.CPTabControl).SelectedTabPage = DirectCast(d, Cydalio.Win.Controls.CPTabPage)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabShrinkPagesToFit(c As Object, d As Boolean)
        DirectCast(c, Cydalio.Win.Controls.CPTabControl).ShrinkPagesToFit = d
    End Sub

    ''' <summary>
    ''' The header style comes from SuperHeaderTypeEnum. The same enum type is used by
    ''' SetHeaderSuperHeaderType for individual headers further down.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabSuperHeaderType(c As Object, d As Cydalio.Win.Controls.SuperHeaderTypeEnum)
        DirectCast(c, Cydalio.Win.Controls.CPTabControl).SuperHeaderType = d
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabBaseTabAreaColor(c As Object, d As System.Drawing.Color)
        DirectCast(c, Cydalio.Win.Controls.CPTabBase).TabAreaColor = d
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabBoxInnerColor(c As Object, d As System.Drawing.Color)
        DirectCast(c, Cydalio.Win.Controls.CPTabControl).TabBoxInnerColor = d
    End Sub

    ''' <summary>
    ''' SystemColors.ControlDark is read when the call runs and follows the current Windows color
    ''' scheme. Whatever value it has then is what a later setter stores.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetColorControlDark() As System.Drawing.Color
        Return System.Drawing.SystemColors.ControlDark
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabBoxLineColor(c As Object, d As System.Drawing.Color)
        DirectCast(c, Cydalio.Win.Controls.CPTabControl).TabBoxLineColor = d
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabLook(c As Object, d As Cydalio.Win.Controls.TabLookEnum)
        DirectCast(c, Cydalio.Win.Controls.CPTabControl).TabLook = d
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabTextAlignment(c As Object, d As System.Drawing.StringAlignment)
        DirectCast(c, Cydalio.Win.Controls.CPTabControl).TextAlignment = d
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabBaseTextColor(c As Object, d As System.Drawing.Color)
        DirectCast(c, Cydalio.Win.Controls.CPTabBase).TextColor = d
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabBaseTextInactiveColor(c As Object, d As System.Drawing.Color)
        DirectCast(c, Cydalio.Win.Controls.CPTabBase).TextInactiveColor = d
    End Sub

    ''' <summary>
    ''' Binds to Control.BackColor, so any Windows Forms control works. If a derived type redeclares
    ''' BackColor with Shadows, that version is bypassed here; SetHeaderControlBackColor goes
    ''' through the derived type instead.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetControlBackColor(c As Object, d As System.Drawing.Color)
        DirectCast(c, System.Windows.Forms.Control).BackColor = d
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetColorControl() As System.Drawing.Color
        Return System.Drawing.SystemColors.Control
    End Function

    ''' <summary>
    ''' CPPanel carries two back colors; this sets the first and SetPanelBackColor2 sets the second,
    ''' each independently.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetPanelBackColor1(c As Object, d As System.Drawing.Color)
        DirectCast(c, Cydalio.Win.Controls.CPPanel).BackColor1 = d
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetPanelBackColor2(c As Object, d As System.Drawing.Color)
        DirectCast(c, Cydalio.Win.Controls.CPPanel).BackColor2 = d
    End Sub

    ''' <summary>
    ''' Hands the page the control it hosts. d must already be a Control; Nothing is cast without
    ''' error and assigned.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabPageControl(c As Object, d As Object)
        DirectCast(c, Cydalio.Win.Controls.CPTabPage).Control = DirectCast(d, System.Windows.Forms.Control)
    End Sub

    ''' <summary>
    ''' Rectangle is a structure, so the panel keeps a copy; changing the caller's Rectangle
    ''' afterwards does not move the panel's bounds.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetPanelDrawBounds(c As Object, d As System.Drawing.Rectangle)
        DirectCast(c, Cydalio.Win.Controls.CPPanel).DrawBounds = d
    End Sub

    ''' <summary>
    ''' d must be an Image or a subclass such as Bitmap; anything else throws InvalidCastException
    ''' before the panel is touched.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetPanelImage(c As Object, d As Object)
        DirectCast(c, Cydalio.Win.Controls.CPPanel).Image = DirectCast(d, System.Drawing.Image)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabPageImageList(c As Object, d As Object)
        DirectCast(c, Cydalio.Win.Controls.CPTabPage).ImageList = DirectCast(d, System.Windows.Forms.ImageList)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabPageSelected(c As Object, d As Boolean)
        DirectCast(c, Cydalio.Win.Controls.CPTabPage).Selected = d
    End Sub

    ''' <summary>
    ''' StartFocus receives a Control reference, not a name or index. Nothing is accepted by the
    ''' cast.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabPageStartFocus(c As Object, d As Object)
        DirectCast(c, Cydalio.Win.Controls.CPTabPage).StartFocus = DirectCast(d, System.Windows.Forms.Control)
    End Sub

    ''' <summary>
    ''' DirectCast to String does not convert. A boxed Integer 5 throws InvalidCastException rather
    ''' than becoming "5", as CStr or CType would make it. The same holds for every String setter in
    ''' this class.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabPageTitle(c As Object, d As Object)
        DirectCast(c, Cydalio.Win.Controls.CPTabPage).Title = DirectCast(d, String)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabPageToolTip(c As Object, d As Object)
        DirectCast(c, Cydalio.Win.Controls.CPTabPage).ToolTip = DirectCast(d, String)
    End Sub

    ''' <summary>
    ''' Sets the viewer's color scheme from ColorSchemaEnum. SetSmartPanelColorSchema applies the
    ''' same enum to a single SmartPanel.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetViewerColorSchema(c As Object, d As Cydalio.Common.Constants.ColorSchemaEnum)
        DirectCast(c, Cydalio.Win.Controls.SmartPanelViewer).ColorSchema = d
    End Sub

    ''' <summary>
    ''' The four viewer offset setters each set one edge (bottom, left, right, top) as an Integer;
    ''' none depends on the others having been set first.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetViewerControlBottomOffset(c As Object, d As Integer)
        DirectCast(c, Cydalio.Win.Controls.SmartPanelViewer).ControlBottomOffset = d
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetViewerControlLeftOffset(c As Object, d As Integer)
        DirectCast(c, Cydalio.Win.Controls.SmartPanelViewer).ControlLeftOffset = d
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetViewerControlRightOffset(c As Object, d As Integer)
        DirectCast(c, Cydalio.Win.Controls.SmartPanelViewer).ControlRightOffset = d
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetViewerControlTopOffset(c As Object, d As Integer)
        DirectCast(c, Cydalio.Win.Controls.SmartPanelViewer).ControlTopOffset = d
    End Sub

    ''' <summary>
    ''' DrawBorder and DrawBorderColor are separate properties, so setting a color alone does not
    ''' turn the border on here.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetViewerDrawBorder(c As Object, d As Boolean)
        DirectCast(c, Cydalio.Win.Controls.SmartPanelViewer).DrawBorder = d
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetViewerDrawBorderColor(c As Object, d As System.Drawing.Color)
        DirectCast(c, Cydalio.Win.Controls.SmartPanelViewer).DrawBorderColor = d
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetViewerID(c As Object, d As Object)
        DirectCast(c, Cydalio.Win.Controls.SmartPanelViewer).ID = DirectCast(d, String)
    End Sub

    ''' <summary>
    ''' Lag is an Integer passed through as given; SmartPanel has its own Lag set by
    ''' SetSmartPanelLag.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetViewerLag(c As Object, d As Integer)
        DirectCast(c, Cydalio.Win.Controls.SmartPanelViewer).Lag = d
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetViewerPanelDirection(c As Object, d As Cydalio.Win.Controls.SmartPanelViewer.PanelDirectionEnum)
        DirectCast(c, Cydalio.Win.Controls.SmartPanelViewer).PanelDirection = d
    End Sub

    ''' <summary>
    ''' PanelPercent is Decimal. An Integer argument widens to Decimal implicitly, while a Double
    ''' needs an explicit conversion under Option Strict On, so 50 or 50D both work.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetViewerPanelPercent(c As Object, d As Decimal)
        DirectCast(c, Cydalio.Win.Controls.SmartPanelViewer).PanelPercent = d
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetViewerShowToolTips(c As Object, d As Boolean)
        DirectCast(c, Cydalio.Win.Controls.SmartPanelViewer).ShowToolTips = d
    End Sub

    ''' <summary>
    ''' d must be a SmartPanelGrouper instance or Nothing.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetViewerSmartPanelGrouper(c As Object, d As Object)
        DirectCast(c, Cydalio.Win.Controls.SmartPanelViewer).SmartPanelGrouper = DirectCast(d, Cydalio.Win.Controls.SmartPanelGrouper)
    End Sub

    ''' <summary>
    ''' Returns the viewer's SmartPanels collection typed as Object. This is the value AddSmartPanel
    ''' expects as its c argument, so the two are meant to be called in that order.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetViewerSmartPanels(c As Object) As Object
        Return DirectCast(c, Cydalio.Win.Controls.SmartPanelViewer).SmartPanels
    End Function

    ''' <summary>
    ''' c must be a SegmentationWindow, the form itself, not one of its controls. The member is
    ''' handed back as Object, and the caller casts it to the type it needs.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetSPRowData(c As Object) As Object
        Return DirectCast(c, SegmentationWindow).SPRowData
    End Function

    ''' <summary>
    ''' c must be the SmartPanels collection, for example from GetViewerSmartPanels, and d a
    ''' SmartPanel. The Integer result is whatever the collection's Add returns.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function AddSmartPanel(c As Object, d As Object) As Integer
        Return DirectCast(c, Cydalio.Win.Controls.SmartPanels).Add(DirectCast(d, Cydalio.Win.Controls.SmartPanel))
    End Function

    ''' <summary>
    ''' Same form-member getter pattern as GetSPRowData, for SPMeasureData.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetSPMeasureData(c As Object) As Object
        Return DirectCast(c, SegmentationWindow).SPMeasureData
    End Function

    ''' <summary>
    ''' Same pattern again, returning SPFilterData from the form passed in c.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetSPFilterData(c As Object) As Object
        Return DirectCast(c, SegmentationWindow).SPFilterData
    End Function

    ''' <summary>
    ''' Splitter bar size is an Integer passed through without checks.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetViewerSplitterbarSize(c As Object, d As Integer)
        DirectCast(c, Cydalio.Win.Controls.SmartPanelViewer).SplitterbarSize = d
    End Sub

    ''' <summary>
    ''' Control.Text applies to any control. On the form itself it sets the window caption.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetControlText(c As Object, d As Object)
        DirectCast(c, System.Windows.Forms.Control).Text = DirectCast(d, String)
    End Sub

    ''' <summary>
    ''' The cast to CPHeaderControl means its own BackColor member is used, which differs from
    ''' SetControlBackColor only if CPHeaderControl redeclares that property.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetHeaderControlBackColor(c As Object, d As System.Drawing.Color)
        DirectCast(c, Cydalio.Win.Controls.CPHeaderControl).BackColor = d
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetSmartPanelColorSchema(c As Object, d As Cydalio.Common.Constants.ColorSchemaEnum)
        DirectCast(c, Cydalio.Win.Controls.SmartPanel).ColorSchema = d
    End Sub

    ''' <summary>
    ''' The four header-control offsets mirror the viewer offsets above, one edge per call.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetHeaderControlBottomOffset(c As Object, d As Integer)
        DirectCast(c, Cydalio.Win.Controls.CPHeaderControl).ControlBottomOffset = d
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetHeaderControlLeftOffset(c As Object, d As Integer)
        DirectCast(c, Cydalio.Win.Controls.CPHeaderControl).ControlLeftOffset = d
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetHeaderControlRightOffset(c As Object, d As Integer)
        DirectCast(c, Cydalio.Win.Controls.CPHeaderControl).ControlRightOffset = d
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetHeaderControlTopOffset(c As Object, d As Integer)
        DirectCast(c, Cydalio.Win.Controls.CPHeaderControl).ControlTopOffset = d
    End Sub

    ''' <summary>
    ''' Returns the CPHeaders collection as Object, to be passed as c to AddHeader.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetHeaderControlHeaders(c As Object) As Object
        Return DirectCast(c, Cydalio.Win.Controls.CPHeaderControl).CPHeaders
    End Function

    ''' <summary>
    ''' Returns the form's HeaderRow member; c must be the SegmentationWindow.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetHeaderRow(c As Object) As Object
        Return DirectCast(c, SegmentationWindow).HeaderRow
    End Function

    ''' <summary>
    ''' c must be a CPHeaders collection, such as one from GetHeaderControlHeaders, and d a
    ''' CPHeader. The Integer is whatever that collection's Add yields.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function AddHeader(c As Object, d As Object) As Integer
        Return DirectCast(c, Cydalio.Win.Controls.CPHeaders).Add(DirectCast(d, Cydalio.Win.Controls.CPHeader))
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetHeaderControlDrawBorder(c As Object, d As Boolean)
        DirectCast(c, Cydalio.Win.Controls.CPHeaderControl).DrawBorder = d
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetHeaderControlDrawBorderColor(c As Object, d As System.Drawing.Color)
        DirectCast(c, Cydalio.Win.Controls.CPHeaderControl).DrawBorderColor = d
    End Sub

    ''' <summary>
    ''' d must be a System.Drawing.Font; the header control stores the reference it is given.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetHeaderControlFont(c As Object, d As Object)
        DirectCast(c, Cydalio.Win.Controls.CPHeaderControl).Font = DirectCast(d, System.Drawing.Font)
    End Sub

    ''' <summary>
    ''' IsActive, Lag and PanelPercent on a SmartPanel mirror the same-named viewer settings but
    ''' apply to a single panel.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetSmartPanelIsActive(c As Object, d As Boolean)
        DirectCast(c, Cydalio.Win.Controls.SmartPanel).IsActive = d
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetSmartPanelLag(c As Object, d As Integer)
        DirectCast(c, Cydalio.Win.Controls.SmartPanel).Lag = d
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetHeaderControlOperationText(c As Object, d As Object)
        DirectCast(c, Cydalio.Win.Controls.CPHeaderControl).OperationText = DirectCast(d, String)
    End Sub

    ''' <summary>
    ''' PanelID is a String cast with DirectCast, so it must be a String or Nothing.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetHeaderControlPanelID(c As Object, d As Object)
        DirectCast(c, Cydalio.Win.Controls.CPHeaderControl).PanelID = DirectCast(d, String)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetSmartPanelPanelPercent(c As Object, d As Decimal)
        DirectCast(c, Cydalio.Win.Controls.SmartPanel).PanelPercent = d
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetHeaderControlShowHeaders(c As Object, d As Boolean)
        DirectCast(c, Cydalio.Win.Controls.CPHeaderControl).ShowHeaders = d
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetHeaderControlShowToolTips(c As Object, d As Boolean)
        DirectCast(c, Cydalio.Win.Controls.CPHeaderControl).ShowToolTips = d
    End Sub

    ''' <summary>
    ''' Sets the panel's SmartPanelViewer property. That is separate from adding the panel to the
    ''' viewer's SmartPanels collection with AddSmartPanel, and neither helper performs the other.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetSmartPanelViewer(c As Object, d As Object)
        DirectCast(c, Cydalio.Win.Controls.SmartPanel).SmartPanelViewer = DirectCast(d, Cydalio.Win.Controls.SmartPanelViewer)
    End Sub

    ''' <summary>
    ''' The CPComponent setters accept any object of CPComponent or a derived type. Like CPPanel, a
    ''' component has BackColor1 and BackColor2, set independently.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetComponentBackColor1(c As Object, d As System.Drawing.Color)
        DirectCast(c, Cydalio.Win.Controls.CPComponent).BackColor1 = d
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetComponentBackColor2(c As Object, d As System.Drawing.Color)
        DirectCast(c, Cydalio.Win.Controls.CPComponent).BackColor2 = d
    End Sub

    ''' <summary>
    ''' Like SetPanelDrawBounds, the header keeps a copy of the Rectangle structure.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetHeaderDrawBounds(c As Object, d As System.Drawing.Rectangle)
        DirectCast(c, Cydalio.Win.Controls.CPHeader).DrawBounds = d
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetHeaderExtraText(c As Object, d As Object)
        DirectCast(c, Cydalio.Win.Controls.CPHeader).ExtraText = DirectCast(d, String)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetComponentFont(c As Object, d As Object)
        DirectCast(c, Cydalio.Win.Controls.CPComponent).Font = DirectCast(d, System.Drawing.Font)
    End Sub

    ''' <summary>
    ''' Color.Black is a fixed named color and does not follow the Windows theme, unlike the
    ''' SystemColors getters.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetColorBlack() As System.Drawing.Color
        Return System.Drawing.Color.Black
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetComponentForeColor(c As Object, d As System.Drawing.Color)
        DirectCast(c, Cydalio.Win.Controls.CPComponent).ForeColor = d
    End Sub

    ''' <summary>
    ''' Image and ImageList are separate properties on CPComponent; each has its own setter and
    ''' requires the matching type.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetComponentImage(c As Object, d As Object)
        DirectCast(c, Cydalio.Win.Controls.CPComponent).Image = DirectCast(d, System.Drawing.Image)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetComponentImageList(c As Object, d As Object)
        DirectCast(c, Cydalio.Win.Controls.CPComponent).ImageList = DirectCast(d, System.Windows.Forms.ImageList)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetHeaderImagePositionLeft(c As Object, d As Boolean)
        DirectCast(c, Cydalio.Win.Controls.CPHeader).ImagePositionLeft = d
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetHeaderIndent(c As Object, d As Integer)
        DirectCast(c, Cydalio.Win.Controls.CPHeader).Indent = d
    End Sub

    ''' <summary>
    ''' ShowBusy and ShowError are independent Booleans; neither setter clears the other.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetHeaderShowBusy(c As Object, d As Boolean)
        DirectCast(c, Cydalio.Win.Controls.CPHeader).ShowBusy = d
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetHeaderShowError(c As Object, d As Boolean)
        DirectCast(c, Cydalio.Win.Controls.CPHeader).ShowError = d
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetHeaderSuperHeaderType(c As Object, d As Cydalio.Win.Controls.SuperHeaderTypeEnum)
        DirectCast(c, Cydalio.Win.Controls.CPHeader).SuperHeaderType = d
    End Sub

    ''' <summary>
    ''' Tag is the one member here whose d is not cast. Any object, including Nothing or a boxed
    ''' value, is stored unchanged.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetComponentTag(c As Object, d As Object)
        DirectCast(c, Cydalio.Win.Controls.CPComponent).Tag = d
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetComponentText(c As Object, d As Object)
        DirectCast(c, Cydalio.Win.Controls.CPComponent).Text = DirectCast(d, String)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetHeaderToolTip(c As Object, d As Object)
        DirectCast(c, Cydalio.Win.Controls.CPHeader).ToolTip = DirectCast(d, String)
    End Sub

    ''' <summary>
    ''' Returns the form's CPHeaderMeasure member; c must be the SegmentationWindow instance.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetCPHeaderMeasure(c As Object) As Object
        Return DirectCast(c, SegmentationWindow).CPHeaderMeasure
    End Function

    ''' <summary>
    ''' Same pattern for CPHeaderFilter.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetCPHeaderFilter(c As Object) As Object
        Return DirectCast(c, SegmentationWindow).CPHeaderFilter
    End Function

    ''' <summary>
    ''' For example, DockStyle.Fill makes the docking tab take the parent's remaining client area,
    ''' while DockStyle.None leaves it at its own Location and Size.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetDockingTabDock(c As Object, d As System.Windows.Forms.DockStyle)
        DirectCast(c, C1.Win.C1Command.C1DockingTab).Dock = d
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetDockingTabShowTabs(c As Object, d As Boolean)
        DirectCast(c, C1.Win.C1Command.C1DockingTab).ShowTabs = d
    End Sub

    ''' <summary>
    ''' Returns the form's SPTable member as Object.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetSPTable(c As Object) As Object
        Return DirectCast(c, SegmentationWindow).SPTable
    End Function

    ''' <summary>
    ''' Returns the form's HeaderSegAnalysis member as Object.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetHeaderSegAnalysis(c As Object) As Object
        Return DirectCast(c, SegmentationWindow).HeaderSegAnalysis
    End Function

    ''' <summary>
    ''' Goldenrod is another fixed named color, returned the same way on every call.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetColorGoldenrod() As System.Drawing.Color
        Return System.Drawing.Color.Goldenrod
    End Function

    ''' <summary>
    ''' AutoHiding and CanCloseTabs are plain Booleans on the C1DockingTab, set one per call.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetDockingTabAutoHiding(c As Object, d As Boolean)
        DirectCast(c, C1.Win.C1Command.C1DockingTab).AutoHiding = d
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetDockingTabCanCloseTabs(c As Object, d As Boolean)
        DirectCast(c, C1.Win.C1Command.C1DockingTab).CanCloseTabs = d
    End Sub

    ''' <summary>
    ''' Casting to ContainerControl lets a form or a user control be passed. The SizeF is the
    ''' reference size the current font or DPI is compared against when AutoScaleMode is Font or
    ''' Dpi.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetAutoScaleDimensions(c As Object, d As System.Drawing.SizeF)
        DirectCast(c, System.Windows.Forms.ContainerControl).AutoScaleDimensions = d
    End Sub

    ''' <summary>
    ''' AutoScaleMode selects what AutoScaleDimensions is measured in; with None, no automatic
    ''' scaling takes place.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetAutoScaleMode(c As Object, d As System.Windows.Forms.AutoScaleMode)
        DirectCast(c, System.Windows.Forms.ContainerControl).AutoScaleMode = d
    End Sub

    ''' <summary>
    ''' c must be a Form. ClientSize excludes the border and caption, so setting a client size of
    ''' 800 by 600 leaves the outer Size larger than that.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetClientSize(c As Object, d As System.Drawing.Size)
        DirectCast(c, System.Windows.Forms.Form).ClientSize = d
    End Sub

End Class
