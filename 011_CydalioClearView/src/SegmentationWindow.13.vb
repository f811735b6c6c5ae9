' Left out (README): a segmentation window of another design (PowerSegmentation is the built one): nothing that builds creates it.
Imports C1.Win.C1FlexGrid
Imports System.ComponentModel
Imports C1.Win.C1Chart
Imports Cydalio.Win.Controls.CSharp
Imports System.Runtime.CompilerServices
Imports C1.Win.C1Input
Imports C1.C1Excel
Imports Lormetro.Client.Net2
Imports PowerPanels.Repositories
Imports C1.Win.C1Report
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.SEC
Imports Cydalio.Win.Controls
Imports Cydalio.Common
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.SQL
Imports Cydalio.Win.OLAP.DragDrop
Imports Cydalio.ClientServer
Imports Cydalio.BIAnalysis.Segmentation

Partial Public Class SegmentationWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents, IStatusBar, IDesignOlapReport, Cydalio.Common.ISuperToolTip, Cydalio.Common.ILocalization, Cydalio.Common.IImageList, Cydalio.Common.IColorSchema

    ''' <summary>
    ''' Every helper in this partial class takes its target as Object and narrows it with
    ''' DirectCast. A value of the wrong runtime type throws InvalidCastException, while Nothing
    ''' passes the cast and then fails with NullReferenceException when the member is read.
    ''' NoInlining keeps each helper as its own call frame instead of letting the JIT fold it into
    ''' the caller. Here the container's Items collection comes back as Object, so it must be cast
    ''' again before anything is added to it.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetItemContainerItems(ByVal c As Object) As Object
        Return DirectCast(c, C1.Win.C1Ribbon.RibbonItemContainer).Items
    End Function

    ''' <summary>
    ''' Form-field getters like this one need c to be a SegmentationWindow or a subclass of it. Each
    ''' returns whatever reference the field holds at that moment, which is Nothing if the field has
    ''' not been assigned yet.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetMenuHelp(ByVal c As Object) As Object
        Return DirectCast(c, SegmentationWindow).MenuHelp
    End Function

    ''' <summary>
    ''' Returns the index that Add reports for the newly added item. c may be any collection
    ''' deriving from RibbonItemCollectionBase, and d must be a RibbonItem, so both casts must
    ''' succeed before anything is added.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function AddRibbonItem(ByVal c As Object, ByVal d As Object) As Integer
        Return DirectCast(c, C1.Win.C1Ribbon.RibbonItemCollectionBase).Add(DirectCast(d, C1.Win.C1Ribbon.RibbonItem))
    End Function

    ''' <summary>
    ''' GetObject returns Nothing for a name with no matching resource rather than throwing. d must
    ''' be a String, and Nothing passes the cast. A Nothing result handed to one of the image
    ''' setters below clears that image instead of failing.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetResourceObject(ByVal c As Object, ByVal d As Object) As Object
        Return DirectCast(c, System.Resources.ResourceManager).GetObject(DirectCast(d, String))
    End Function

    ''' <summary>
    ''' The looked-up Object is only typed here: a resource that holds something other than an
    ''' Image, such as an Icon or a string, fails with InvalidCastException at this assignment and
    ''' not at lookup time.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetRibbonItemSmallImage(ByVal c As Object, ByVal d As Object)
        DirectCast(c, C1.Win.C1Ribbon.RibbonItem).SmallImage = DirectCast(d, System.Drawing.Image)
    End Sub

    ''' <summary>
    ''' DirectCast of Nothing to String is allowed, so a null name reaches the property unchanged;
    ''' whatever the property does with it is decided there.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetContextualTabGroupName(ByVal c As Object, ByVal d As Object)
        DirectCast(c, C1.Win.C1Ribbon.RibbonContextualTabGroup).Name = DirectCast(d, String)
    End Sub

    ''' <summary>
    ''' The returned collection is untyped, so callers must cast it before adding tabs to the
    ''' contextual group.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetContextualTabGroupTabs(ByVal c As Object) As Object
        Return DirectCast(c, C1.Win.C1Ribbon.RibbonContextualTabGroup).Tabs
    End Function

    ''' <summary>
    ''' Returns the form's RTSegmentation field as Object, which lets it be passed to the untyped
    ''' ribbon helpers without a cast at the call site.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRTSegmentation(ByVal c As Object) As Object
        Return DirectCast(c, SegmentationWindow).RTSegmentation
    End Function

    ''' <summary>
    ''' Text is the caption shown for the contextual group, independent of the Name set by
    ''' SetContextualTabGroupName.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetContextualTabGroupText(ByVal c As Object, ByVal d As Object)
        DirectCast(c, C1.Win.C1Ribbon.RibbonContextualTabGroup).Text = DirectCast(d, String)
    End Sub

    ''' <summary>
    ''' Groups is a RibbonGroupCollection, the same type AddRibbonGroup casts its first argument to,
    ''' so this result can be passed straight to that method as c.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRibbonTabGroups(ByVal c As Object) As Object
        Return DirectCast(c, C1.Win.C1Ribbon.RibbonTab).Groups
    End Function

    ''' <summary>
    ''' Same form-field pattern; the field is read at call time, not cached.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRGSegmentationSelectedMeasure3(ByVal c As Object) As Object
        Return DirectCast(c, SegmentationWindow).RGSegmentationSelectedMeasure3
    End Function

    ''' <summary>
    ''' Returns the index Add gives the group in the tab's group collection. d must be a
    ''' RibbonGroup; a RibbonItem that is not a group fails the cast.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function AddRibbonGroup(ByVal c As Object, ByVal d As Object) As Integer
        Return DirectCast(c, C1.Win.C1Ribbon.RibbonGroupCollection).Add(DirectCast(d, C1.Win.C1Ribbon.RibbonGroup))
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRGSegementationBasedOn3(ByVal c As Object) As Object
        Return DirectCast(c, SegmentationWindow).RGSegementationBasedOn3
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRGSegementation3View(ByVal c As Object) As Object
        Return DirectCast(c, SegmentationWindow).RGSegementation3View
    End Function

    ''' <summary>
    ''' Name identifies the tab in code and is separate from the displayed Text set by
    ''' SetRibbonTabText, so setting one leaves the other unchanged.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetRibbonTabName(ByVal c As Object, ByVal d As Object)
        DirectCast(c, C1.Win.C1Ribbon.RibbonTab).Name = DirectCast(d, String)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetRibbonTabText(ByVal c As Object, ByVal d As Object)
        DirectCast(c, C1.Win.C1Ribbon.RibbonTab).Text = DirectCast(d, String)
    End Sub

    ''' <summary>
    ''' Group Name and Text follow the same split as the tab setters above: one is an identifier,
    ''' the other is what the user sees.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetRibbonGroupName(ByVal c As Object, ByVal d As Object)
        DirectCast(c, C1.Win.C1Ribbon.RibbonGroup).Name = DirectCast(d, String)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetRibbonGroupText(ByVal c As Object, ByVal d As Object)
        DirectCast(c, C1.Win.C1Ribbon.RibbonGroup).Text = DirectCast(d, String)
    End Sub

    ''' <summary>
    ''' Both quick-access-toolbar setters take a plain Boolean, so unlike the String and Image
    ''' setters only the cast of c can fail.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetQatMenuVisible(ByVal c As Object, ByVal d As Boolean)
        DirectCast(c, C1.Win.C1Ribbon.RibbonQat).MenuVisible = d
    End Sub

    ''' <summary>
    ''' Visible is a separate flag from MenuVisible, and each must be set on its own.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetQatVisible(ByVal c As Object, ByVal d As Boolean)
        DirectCast(c, C1.Win.C1Ribbon.RibbonQat).Visible = d
    End Sub

    ''' <summary>
    ''' The RG getters from here on read ribbon-group fields of the form. Each needs c to be a
    ''' SegmentationWindow.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRGGeneral(ByVal c As Object) As Object
        Return DirectCast(c, SegmentationWindow).RGGeneral
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRGClear(ByVal c As Object) As Object
        Return DirectCast(c, SegmentationWindow).RGClear
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRGMeasureGroup(ByVal c As Object) As Object
        Return DirectCast(c, SegmentationWindow).RGMeasureGroup
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRGSettings(ByVal c As Object) As Object
        Return DirectCast(c, SegmentationWindow).RGSettings
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRGGraph(ByVal c As Object) As Object
        Return DirectCast(c, SegmentationWindow).RGGraph
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRGConnectTo(ByVal c As Object) As Object
        Return DirectCast(c, SegmentationWindow).RGConnectTo
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRGFilters(ByVal c As Object) As Object
        Return DirectCast(c, SegmentationWindow).RGFilters
    End Function

    ''' <summary>
    ''' The group's Items collection is a RibbonItemCollectionBase descendant, so its result is a
    ''' valid first argument for AddRibbonItem.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRibbonGroupItems(ByVal c As Object) As Object
        Return DirectCast(c, C1.Win.C1Ribbon.RibbonGroup).Items
    End Function

    ''' <summary>
    ''' Menu and separator getters return field references; adding one of them to a collection
    ''' places that same instance, not a copy made here.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetMenuSave(ByVal c As Object) As Object
        Return DirectCast(c, SegmentationWindow).MenuSave
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRibbonSeparator2(ByVal c As Object) As Object
        Return DirectCast(c, SegmentationWindow).RibbonSeparator2
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetMenuExecute(ByVal c As Object) As Object
        Return DirectCast(c, SegmentationWindow).MenuExecute
    End Function

    ''' <summary>
    ''' Works on any RibbonItem, so buttons, menus and other item kinds can be enabled or disabled
    ''' through this one helper.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetRibbonItemEnabled(ByVal c As Object, ByVal d As Boolean)
        DirectCast(c, C1.Win.C1Ribbon.RibbonItem).Enabled = d
    End Sub

    ''' <summary>
    ''' LargeImage and SmallImage are separate properties, so setting this one leaves any SmallImage
    ''' set earlier untouched. d may be Nothing, which clears the large image.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetRibbonItemLargeImage(ByVal c As Object, ByVal d As Object)
        DirectCast(c, C1.Win.C1Ribbon.RibbonItem).LargeImage = DirectCast(d, System.Drawing.Image)
    End Sub

    ''' <summary>
    ''' The cast is to RibbonButton, narrower than RibbonItem, so an item of another ribbon type
    ''' throws here. RibbonMenu targets have their own SetRibbonMenuText below.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetRibbonButtonText(ByVal c As Object, ByVal d As Object)
        DirectCast(c, C1.Win.C1Ribbon.RibbonButton).Text = DirectCast(d, String)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetMenuClear(ByVal c As Object) As Object
        Return DirectCast(c, SegmentationWindow).MenuClear
    End Function

    ''' <summary>
    ''' c may be any RibbonDropDownBase descendant, so one helper reaches the item list of every
    ''' drop-down-style ribbon control.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetDropDownItems(ByVal c As Object) As Object
        Return DirectCast(c, C1.Win.C1Ribbon.RibbonDropDownBase).Items
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetMenuClearAll(ByVal c As Object) As Object
        Return DirectCast(c, SegmentationWindow).MenuClearAll
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRibbonSeparator5(ByVal c As Object) As Object
        Return DirectCast(c, SegmentationWindow).RibbonSeparator5
    End Function

    ''' <summary>
    ''' The three MenuClear getters read separate fields; each returns its own menu item.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetMenuClearRowData(ByVal c As Object) As Object
        Return DirectCast(c, SegmentationWindow).MenuClearRowData
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetMenuClearMeasureData(ByVal c As Object) As Object
        Return DirectCast(c, SegmentationWindow).MenuClearMeasureData
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetMenuClearFilterData(ByVal c As Object) As Object
        Return DirectCast(c, SegmentationWindow).MenuClearFilterData
    End Function

    ''' <summary>
    ''' Sets the caption of a RibbonMenu. The cast of d to String accepts Nothing.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetRibbonMenuText(ByVal c As Object, ByVal d As Object)
        DirectCast(c, C1.Win.C1Ribbon.RibbonMenu).Text = DirectCast(d, String)
    End Sub

    ''' <summary>
    ''' Returns the combo box field untyped, ready for the RibbonComboBox setters that follow.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRCBMeasureGroup(ByVal c As Object) As Object
        Return DirectCast(c, SegmentationWindow).RCBMeasureGroup
    End Function

    ''' <summary>
    ''' c must be a RibbonComboBox. ReadOnly takes a Boolean that is passed straight through without
    ''' conversion.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetComboBoxReadOnly(ByVal c As Object, ByVal d As Boolean)
        DirectCast(c, C1.Win.C1Ribbon.RibbonComboBox).ReadOnly = d
    End Sub

    ''' <summary>
    ''' The width is assigned exactly as given; this helper checks no range, so any limits on the
    ''' value are the property's concern.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetComboBoxTextAreaWidth(ByVal c As Object, ByVal d As Integer)
        DirectCast(c, C1.Win.C1Ribbon.RibbonComboBox).TextAreaWidth = d
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRBSegmentationAnalysisGraphSegments(ByVal c As Object) As Object
        Return DirectCast(c, SegmentationWindow).RBSegmentationAnalysisGraphSegments
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRBSegmentationAnalysisGraphPareto(ByVal c As Object) As Object
        Return DirectCast(c, SegmentationWindow).RBSegmentationAnalysisGraphPareto
    End Function

    ''' <summary>
    ''' LeftPaneItems and RightPaneItems, read by GetStatusBarRightPaneItems below, are distinct
    ''' collections of the status bar. Which one an item is added to decides the side it appears on.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetStatusBarLeftPaneItems(ByVal c As Object) As Object
        Return DirectCast(c, C1.Win.C1Ribbon.C1StatusBar).LeftPaneItems
    End Function

    ''' <summary>
    ''' The SB getters return status-bar panel fields of the form as Object.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetSBPanelStatus(ByVal c As Object) As Object
        Return DirectCast(c, SegmentationWindow).SBPanelStatus
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetSBSeperator1(ByVal c As Object) As Object
        Return DirectCast(c, SegmentationWindow).SBSeperator1
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetSBPanelServer(ByVal c As Object) As Object
        Return DirectCast(c, SegmentationWindow).SBPanelServer
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRibbonSeparator3(ByVal c As Object) As Object
        Return DirectCast(c, SegmentationWindow).RibbonSeparator3
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetSBPanelDatabase(ByVal c As Object) As Object
        Return DirectCast(c, SegmentationWindow).SBPanelDatabase
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRibbonSeparator4(ByVal c As Object) As Object
        Return DirectCast(c, SegmentationWindow).RibbonSeparator4
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetSBPanelCube(ByVal c As Object) As Object
        Return DirectCast(c, SegmentationWindow).SBPanelCube
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRibbonSeparator7(ByVal c As Object) As Object
        Return DirectCast(c, SegmentationWindow).RibbonSeparator7
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetSBProgressBar(ByVal c As Object) As Object
        Return DirectCast(c, SegmentationWindow).SBProgressBar
    End Function

    ''' <summary>
    ''' Point is a structure passed by value, so d needs no cast and cannot be Nothing. Only the
    ''' cast of c can fail.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetStatusBarLocation(ByVal c As Object, ByVal d As System.Drawing.Point)
        DirectCast(c, C1.Win.C1Ribbon.C1StatusBar).Location = d
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetStatusBarRightPaneItems(ByVal c As Object) As Object
        Return DirectCast(c, C1.Win.C1Ribbon.C1StatusBar).RightPaneItems
    End Function

    ''' <summary>
    ''' ButtonOK and ButtonCancel are returned as Object like the other fields; no button behaviour
    ''' is configured here.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetButtonOK(ByVal c As Object) As Object
        Return DirectCast(c, SegmentationWindow).ButtonOK
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRibbonSeparator1(ByVal c As Object) As Object
        Return DirectCast(c, SegmentationWindow).RibbonSeparator1
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetButtonCancel(ByVal c As Object) As Object
        Return DirectCast(c, SegmentationWindow).ButtonCancel
    End Function

    ''' <summary>
    ''' Size is a structure, so d is copied into the property as given; only c is cast.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetStatusBarSize(ByVal c As Object, ByVal d As System.Drawing.Size)
        DirectCast(c, C1.Win.C1Ribbon.C1StatusBar).Size = d
    End Sub

    ''' <summary>
    ''' The cast is to C1.Framework.ScrollableControl, not the WinForms class of the same name, so a
    ''' plain System.Windows.Forms control passed here fails the cast.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetScrollableControlText(ByVal c As Object, ByVal d As Object)
        DirectCast(c, C1.Framework.ScrollableControl).Text = DirectCast(d, String)
    End Sub

    ''' <summary>
    ''' c must be a RibbonLabel, so other ribbon item kinds throw InvalidCastException here.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetRibbonLabelText(ByVal c As Object, ByVal d As Object)
        DirectCast(c, C1.Win.C1Ribbon.RibbonLabel).Text = DirectCast(d, String)
    End Sub

    ''' <summary>
    ''' Takes the flag as a Boolean directly. c must be a C1CommandDock.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetCommandDockAllowFloat(ByVal c As Object, ByVal d As Boolean)
        DirectCast(c, C1.Win.C1Command.C1CommandDock).AllowFloat = d
    End Sub

    ''' <summary>
    ''' Returns the ControlCollection of any WinForms Control. This is the type AddControl casts to,
    ''' so the two chain directly.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetControls(ByVal c As Object) As Object
        Return DirectCast(c, System.Windows.Forms.Control).Controls
    End Function

    ''' <summary>
    ''' Adding a control to a ControlCollection makes the owner its parent; WinForms first removes
    ''' it from any other parent's collection, so a control shows in only one place.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub AddControl(ByVal c As Object, ByVal d As Object)
        DirectCast(c, System.Windows.Forms.Control.ControlCollection).Add(DirectCast(d, System.Windows.Forms.Control))
    End Sub

    ''' <summary>
    ''' Dock here is the WinForms DockStyle inherited from Control, set separately from the
    ''' C1-specific DockingStyle set by the next helper.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetCommandDockDock(ByVal c As Object, ByVal d As System.Windows.Forms.DockStyle)
        DirectCast(c, C1.Win.C1Command.C1CommandDock).Dock = d
    End Sub

    ''' <summary>
    ''' DockingStyle is a C1Command enum, distinct from System.Windows.Forms.DockStyle, so the two
    ''' dock setters cannot be swapped.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetCommandDockDockingStyle(ByVal c As Object, ByVal d As C1.Win.C1Command.DockingStyle)
        DirectCast(c, C1.Win.C1Command.C1CommandDock).DockingStyle = d
    End Sub

    ''' <summary>
    ''' The Id is stored as given; nothing here checks it against the Ids of other docks.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetCommandDockId(ByVal c As Object, ByVal d As Integer)
        DirectCast(c, C1.Win.C1Command.C1CommandDock).Id = d
    End Sub

    ''' <summary>
    ''' Location is ignored by layout while Dock is anything other than None. A value set here only
    ''' takes effect for undocked controls.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetControlLocation(ByVal c As Object, ByVal d As System.Drawing.Point)
        DirectCast(c, System.Windows.Forms.Control).Location = d
    End Sub

    ''' <summary>
    ''' As with Location, a docked control's Size is recomputed by its parent's layout, so the size
    ''' given here can be overridden on the next layout pass.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetControlSize(ByVal c As Object, ByVal d As System.Drawing.Size)
        DirectCast(c, System.Windows.Forms.Control).Size = d
    End Sub

    ''' <summary>
    ''' The docking-tab setters all cast c to C1DockingTab. Each assigns exactly one property and
    ''' leaves the rest as they were.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetDockingTabAlignment(ByVal c As Object, ByVal d As System.Windows.Forms.TabAlignment)
        DirectCast(c, C1.Win.C1Command.C1DockingTab).Alignment = d
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetDockingTabBorderStyle(ByVal c As Object, ByVal d As System.Windows.Forms.BorderStyle)
        DirectCast(c, C1.Win.C1Command.C1DockingTab).BorderStyle = d
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetDockingTabCanAutoHide(ByVal c As Object, ByVal d As Boolean)
        DirectCast(c, C1.Win.C1Command.C1DockingTab).CanAutoHide = d
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetDockingTabCanMoveTabs(ByVal c As Object, ByVal d As Boolean)
        DirectCast(c, C1.Win.C1Command.C1DockingTab).CanMoveTabs = d
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetDockingTabShowCaption(ByVal c As Object, ByVal d As Boolean)
        DirectCast(c, C1.Win.C1Command.C1DockingTab).ShowCaption = d
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetDockingTabShowSingleTab(ByVal c As Object, ByVal d As Boolean)
        DirectCast(c, C1.Win.C1Command.C1DockingTab).ShowSingleTab = d
    End Sub

    ''' <summary>
    ''' TabIndex orders keyboard focus among sibling controls of the same parent. Equal values are
    ''' allowed, and the z-order then decides between them.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetControlTabIndex(ByVal c As Object, ByVal d As Integer)
        DirectCast(c, System.Windows.Forms.Control).TabIndex = d
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetDockingTabSizeMode(ByVal c As Object, ByVal d As C1.Win.C1Command.TabSizeModeEnum)
        DirectCast(c, C1.Win.C1Command.C1DockingTab).TabSizeMode = d
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetDockingTabsSpacing(ByVal c As Object, ByVal d As Integer)
        DirectCast(c, C1.Win.C1Command.C1DockingTab).TabsSpacing = d
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetDockingTabStyle(ByVal c As Object, ByVal d As C1.Win.C1Command.TabStyleEnum)
        DirectCast(c, C1.Win.C1Command.C1DockingTab).TabStyle = d
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetDockingTabVisualStyleBase(ByVal c As Object, ByVal d As C1.Win.C1Command.VisualStyle)
        DirectCast(c, C1.Win.C1Command.C1DockingTab).VisualStyleBase = d
    End Sub

    ''' <summary>
    ''' CaptionText and the Text set by SetDockingTabPageText are separate properties of the page;
    ''' setting one does not change the other.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetDockingTabPageCaptionText(ByVal c As Object, ByVal d As Object)
        DirectCast(c, C1.Win.C1Command.C1DockingTabPage).CaptionText = DirectCast(d, String)
    End Sub

    ''' <summary>
    ''' Toggles whether the page's caption is shown, independent of the caption text itself.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetDockingTabPageCaptionVisible(ByVal c As Object, ByVal d As Boolean)
        DirectCast(c, C1.Win.C1Command.C1DockingTabPage).CaptionVisible = d
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetTabCubeObjects(ByVal c As Object) As Object
        Return DirectCast(c, SegmentationWindow).TabCubeObjects
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetDockingTabPageText(ByVal c As Object, ByVal d As Object)
        DirectCast(c, C1.Win.C1Command.C1DockingTabPage).Text = DirectCast(d, String)
    End Sub

    ''' <summary>
    ''' Color.FromArgb with three arguments gives a fully opaque colour. Each component must be
    ''' within 0–255 or ArgumentException is thrown. For example, ColorFromRgb(255, 0, 0) yields
    ''' A=255, R=255, G=0, B=0.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function ColorFromRgb(ByVal c As Integer, ByVal d As Integer, ByVal e As Integer) As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(c, d, e)
    End Function

    ''' <summary>
    ''' Some tab setters cast to CPTabBase and others to CPTabControl. An object sent to both kinds
    ''' must satisfy each cast, or the first mismatching call throws.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabBaseBackColor(ByVal c As Object, ByVal d As System.Drawing.Color)
        DirectCast(c, Cydalio.Win.Controls.CPTabBase).BackColor = d
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabControlBoldSelected(ByVal c As Object, ByVal d As Boolean)
        DirectCast(c, Cydalio.Win.Controls.CPTabControl).BoldSelected = d
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabBaseColorSchema(ByVal c As Object, ByVal d As Cydalio.Common.Constants.ColorSchemaEnum)
        DirectCast(c, Cydalio.Win.Controls.CPTabBase).ColorSchema = d
    End Sub

    ''' <summary>
    ''' The four offset setters assign Integers as given, with no range check here; negative values
    ''' reach the property unchanged.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabBaseControlBottomOffset(ByVal c As Object, ByVal d As Integer)
        DirectCast(c, Cydalio.Win.Controls.CPTabBase).ControlBottomOffset = d
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabBaseControlLeftOffset(ByVal c As Object, ByVal d As Integer)
        DirectCast(c, Cydalio.Win.Controls.CPTabBase).ControlLeftOffset = d
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabBaseControlRightOffset(ByVal c As Object, ByVal d As Integer)
        DirectCast(c, Cydalio.Win.Controls.CPTabBase).ControlRightOffset = d
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabBaseControlTopOffset(ByVal c As Object, ByVal d As Integer)
        DirectCast(c, Cydalio.Win.Controls.CPTabBase).ControlTopOffset = d
    End Sub

    ''' <summary>
    ''' Returns the CPTabPages collection, the type AddTabPage casts its first argument to.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetTabBasePages(ByVal c As Object) As Object
        Return DirectCast(c, Cydalio.Win.Controls.CPTabBase).CPTabPages
    End Function

    ''' <summary>
    ''' The Page getters return tab-page fields, and each can be passed as d to AddTabPage once its
    ''' field is assigned.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetPageDimensions(ByVal c As Object) As Object
        Return DirectCast(c, SegmentationWindow).PageDimensions
    End Function

    ''' <summary>
    ''' d must be a CPTabPage. The Integer returned is whatever CPTabPages.Add reports for the page.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function AddTabPage(ByVal c As Object, ByVal d As Object) As Integer
        Return DirectCast(c, Cydalio.Win.Controls.CPTabPages).Add(DirectCast(d, Cydalio.Win.Controls.CPTabPage))
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetPageMeasures(ByVal c As Object) As Object
        Return DirectCast(c, SegmentationWindow).PageMeasures
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetPageSets(ByVal c As Object) As Object
        Return DirectCast(c, SegmentationWindow).PageSets
    End Function

    ''' <summary>
    ''' Setting Dock to a value other than None hands position and size to the parent's layout,
    ''' overriding what SetControlLocation and SetControlSize assigned.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetControlDock(ByVal c As Object, ByVal d As System.Windows.Forms.DockStyle)
        DirectCast(c, System.Windows.Forms.Control).Dock = d
    End Sub

    ''' <summary>
    ''' DrawBorder and DrawBorderColor are set separately. The colour is assigned regardless of
    ''' whether the border flag is on.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabBaseDrawBorder(ByVal c As Object, ByVal d As Boolean)
        DirectCast(c, Cydalio.Win.Controls.CPTabBase).DrawBorder = d
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabBaseDrawBorderColor(ByVal c As Object, ByVal d As System.Drawing.Color)
        DirectCast(c, Cydalio.Win.Controls.CPTabBase).DrawBorderColor = d
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabControlDrawSeperator(ByVal c As Object, ByVal d As Boolean)
        DirectCast(c, Cydalio.Win.Controls.CPTabControl).DrawSeperator = d
    End Sub

    ''' <summary>
    ''' Font is cast from Object, so anything but a System.Drawing.Font throws. Nothing passes the
    ''' cast and reaches the property as is.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabBaseFont(ByVal c As Object, ByVal d As Object)
        DirectCast(c, Cydalio.Win.Controls.CPTabBase).Font = DirectCast(d, System.Drawing.Font)
    End Sub

    ''' <summary>
    ''' Color is a structure, so d has no null case and is assigned without a cast. c must be a
    ''' CPTabControl.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabControlHeaderEndColor(ByVal c As Object, ByVal d As System.Drawing.Color)
        DirectCast(c, Cydalio.Win.Controls.CPTabControl).HeaderEndColor = d
    End Sub

End Class
