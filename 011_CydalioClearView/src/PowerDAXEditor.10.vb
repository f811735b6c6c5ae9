' Form-building helpers for the DAX editor form: each Friend Shared method takes loosely typed
' Object arguments, converts them with DirectCast to one concrete control, collection or form
' type, and performs a single property set, property read, collection add, handler change or
' method call. Chaining them reproduces a full setup: panels and headers are created and added,
' the MdxEditor text area is configured and given drag, mouse and key handlers, ribbon controls
' are subscribed, and the form's scaling, size, skin and layout are finalised. Every method
' carries NoInlining, which keeps each one a separate call frame under the JIT. A wrong argument
' type fails inside the helper with InvalidCastException, so the cast target in each signature
' decides which objects are valid.
Imports ICSharpCode
Imports Cydalio.Common.Constants, Cydalio.Win.Connection
Imports Cydalio.Common, Cydalio.ReportingServices
Imports Cydalio.Win.Controls, Cydalio.Win.Controls.Editors, Cydalio.Win.OLAP, Cydalio.Win.OLAP.Source
Imports Cydalio.Win.SQL, Cydalio.Win.Controls.CSharp
Imports Cydalio.DBServer, Cydalio.Windows
Imports Cydalio.OLAPServer
Imports Cydalio.Solutions
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Olap.Enums
Imports C1.Win.C1Report
Imports C1.Win.C1Chart
Imports C1.Win.C1Chart3D
Imports C1.C1Excel

Imports System.ComponentModel
Imports System.Runtime.CompilerServices
Imports Cydalio.Common.File

Imports SmartText = Cydalio.Win.SQL.SmartText
Imports C1.Win.C1Command

Imports ResourcesLocalization
Imports Cydalio.Common.ConversionHelper
Imports PowerPanels.Repositories
Imports C1.C1Pdf
Imports System.Drawing.Text
Imports Cydalio.Win.Controls.ContextMenus

Partial Public Class PowerDAXEditor

    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IStatusBar
    Implements Win.OLAP.IDAXTableEvents
    Implements ISuperToolTip
    Implements ILicense
    Implements IColorSchema
    Implements IImageList


#Region "Designer"

#End Region

#Region "Helpers"

    ''' <summary>
    ''' Returns whatever SmartPanels.Add returns, unchanged; c must already be a SmartPanel, so a
    ''' mismatched object throws at the cast before anything is added.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function SmartPanelsAdd(b As Object, c As Object) As Integer
        Return DirectCast(b, Cydalio.Win.Controls.SmartPanels).Add(DirectCast(c, Cydalio.Win.Controls.SmartPanel))
    End Function

    ''' <summary>
    ''' The value is passed straight through with no range check here; any limits belong to
    ''' SmartPanelViewer itself.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetSplitterbarSize(b As Object, c As Integer)
        DirectCast(b, Cydalio.Win.Controls.SmartPanelViewer).SplitterbarSize = c
    End Sub

    ''' <summary>
    ''' DirectCast to String does no conversion: Nothing becomes a Nothing Text, but an Integer such
    ''' as 5 throws instead of becoming "5". The same holds for every other helper that casts c to
    ''' String.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetControlText(b As Object, c As Object)
        DirectCast(b, System.Windows.Forms.Control).Text = DirectCast(c, String)
    End Sub

    ''' <summary>
    ''' This setter and the ones below that name CPHeaderControl reject a CPHeader or a plain
    ''' CPComponent; pick the helper whose cast matches the object being configured.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetHeaderControlBackColor(b As Object, c As System.Drawing.Color)
        DirectCast(b, Cydalio.Win.Controls.CPHeaderControl).BackColor = c
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetSmartPanelColorSchema(b As Object, c As Cydalio.Common.Constants.ColorSchemaEnum)
        DirectCast(b, Cydalio.Win.Controls.SmartPanel).ColorSchema = c
    End Sub

    ''' <summary>
    ''' The four offset setters all target CPHeaderControl and take plain Integers, so negative
    ''' values reach the control unchanged.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetControlBottomOffset(b As Object, c As Integer)
        DirectCast(b, Cydalio.Win.Controls.CPHeaderControl).ControlBottomOffset = c
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetControlLeftOffset(b As Object, c As Integer)
        DirectCast(b, Cydalio.Win.Controls.CPHeaderControl).ControlLeftOffset = c
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetControlRightOffset(b As Object, c As Integer)
        DirectCast(b, Cydalio.Win.Controls.CPHeaderControl).ControlRightOffset = c
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetControlTopOffset(b As Object, c As Integer)
        DirectCast(b, Cydalio.Win.Controls.CPHeaderControl).ControlTopOffset = c
    End Sub

    ''' <summary>
    ''' Returns the header collection typed as Object so it can be handed straight to CPHeadersAdd
    ''' without the caller naming its type.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetCPHeaders(b As Object) As Object
        Return DirectCast(b, Cydalio.Win.Controls.CPHeaderControl).CPHeaders
    End Function

    ''' <summary>
    ''' Reads a member of this form, so b has to be a PowerDAXEditor instance; any other form throws
    ''' at the cast.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetCPHeaderRow(b As Object) As Object
        Return DirectCast(b, PowerDAXEditor).CPHeaderRow
    End Function

    ''' <summary>
    ''' Adds one CPHeader to a CPHeaders collection and returns the Integer from Add; pairs with
    ''' GetCPHeaders, which supplies b.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function CPHeadersAdd(b As Object, c As Object) As Integer
        Return DirectCast(b, Cydalio.Win.Controls.CPHeaders).Add(DirectCast(c, Cydalio.Win.Controls.CPHeader))
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetDrawBorder(b As Object, c As Boolean)
        DirectCast(b, Cydalio.Win.Controls.CPHeaderControl).DrawBorder = c
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetDrawBorderColor(b As Object, c As System.Drawing.Color)
        DirectCast(b, Cydalio.Win.Controls.CPHeaderControl).DrawBorderColor = c
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetHeaderControlFont(b As Object, c As Object)
        DirectCast(b, Cydalio.Win.Controls.CPHeaderControl).Font = DirectCast(c, System.Drawing.Font)
    End Sub

    ''' <summary>
    ''' IsActive and Lag below are set on SmartPanel, not on the header control, even though they
    ''' sit among the header setters.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetSmartPanelIsActive(b As Object, c As Boolean)
        DirectCast(b, Cydalio.Win.Controls.SmartPanel).IsActive = c
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetSmartPanelLag(b As Object, c As Integer)
        DirectCast(b, Cydalio.Win.Controls.SmartPanel).Lag = c
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetOperationText(b As Object, c As Object)
        DirectCast(b, Cydalio.Win.Controls.CPHeaderControl).OperationText = DirectCast(c, String)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetPanelID(b As Object, c As Object)
        DirectCast(b, Cydalio.Win.Controls.CPHeaderControl).PanelID = DirectCast(c, String)
    End Sub

    ''' <summary>
    ''' Decimal avoids a narrowing conversion from a Decimal literal; the value is stored as given,
    ''' with no clamping here.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetPanelPercent(b As Object, c As Decimal)
        DirectCast(b, Cydalio.Win.Controls.SmartPanel).PanelPercent = c
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetShowHeaders(b As Object, c As Boolean)
        DirectCast(b, Cydalio.Win.Controls.CPHeaderControl).ShowHeaders = c
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetShowToolTips(b As Object, c As Boolean)
        DirectCast(b, Cydalio.Win.Controls.CPHeaderControl).ShowToolTips = c
    End Sub

    ''' <summary>
    ''' Links a panel to its viewer; c must be a SmartPanelViewer or Nothing, since DirectCast of
    ''' Nothing succeeds and clears the link.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetSmartPanelViewer(b As Object, c As Object)
        DirectCast(b, Cydalio.Win.Controls.SmartPanel).SmartPanelViewer = DirectCast(c, Cydalio.Win.Controls.SmartPanelViewer)
    End Sub

    ''' <summary>
    ''' BackColor1 and BackColor2 are two separate properties of CPComponent, set independently by
    ''' this helper and the next.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetBackColor1(b As Object, c As System.Drawing.Color)
        DirectCast(b, Cydalio.Win.Controls.CPComponent).BackColor1 = c
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetBackColor2(b As Object, c As System.Drawing.Color)
        DirectCast(b, Cydalio.Win.Controls.CPComponent).BackColor2 = c
    End Sub

    ''' <summary>
    ''' Rectangle is a value type, so the header receives its own copy and later changes to the
    ''' caller's variable do not reach it.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetDrawBounds(b As Object, c As System.Drawing.Rectangle)
        DirectCast(b, Cydalio.Win.Controls.CPHeader).DrawBounds = c
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetExtraText(b As Object, c As Object)
        DirectCast(b, Cydalio.Win.Controls.CPHeader).ExtraText = DirectCast(c, String)
    End Sub

    ''' <summary>
    ''' Same Font property name as SetHeaderControlFont, but this cast is to CPComponent, so it
    ''' serves header items rather than the header control.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetComponentFont(b As Object, c As Object)
        DirectCast(b, Cydalio.Win.Controls.CPComponent).Font = DirectCast(c, System.Drawing.Font)
    End Sub

    ''' <summary>
    ''' Returns a fixed colour; GetGoldenrodColor works the same way.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetBlackColor() As System.Drawing.Color
        Return System.Drawing.Color.Black
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetComponentForeColor(b As Object, c As System.Drawing.Color)
        DirectCast(b, Cydalio.Win.Controls.CPComponent).ForeColor = c
    End Sub

    ''' <summary>
    ''' Image sets one picture directly, while SetComponentImageList below supplies a whole
    ''' ImageList; both cast c, so a Bitmap fits the first and fails the second.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetComponentImage(b As Object, c As Object)
        DirectCast(b, Cydalio.Win.Controls.CPComponent).Image = DirectCast(c, System.Drawing.Image)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetComponentImageList(b As Object, c As Object)
        DirectCast(b, Cydalio.Win.Controls.CPComponent).ImageList = DirectCast(c, System.Windows.Forms.ImageList)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetImagePositionLeft(b As Object, c As Boolean)
        DirectCast(b, Cydalio.Win.Controls.CPHeader).ImagePositionLeft = c
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetHeaderIndent(b As Object, c As Integer)
        DirectCast(b, Cydalio.Win.Controls.CPHeader).Indent = c
    End Sub

    ''' <summary>
    ''' ShowBusy and ShowError are separate Boolean flags; setting one does not clear the other
    ''' here.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetShowBusy(b As Object, c As Boolean)
        DirectCast(b, Cydalio.Win.Controls.CPHeader).ShowBusy = c
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetShowError(b As Object, c As Boolean)
        DirectCast(b, Cydalio.Win.Controls.CPHeader).ShowError = c
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetSuperHeaderType(b As Object, c As Cydalio.Win.Controls.SuperHeaderTypeEnum)
        DirectCast(b, Cydalio.Win.Controls.CPHeader).SuperHeaderType = c
    End Sub

    ''' <summary>
    ''' Tag takes c with no cast, so any object, including Nothing, is stored as is.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetComponentTag(b As Object, c As Object)
        DirectCast(b, Cydalio.Win.Controls.CPComponent).Tag = c
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetComponentText(b As Object, c As Object)
        DirectCast(b, Cydalio.Win.Controls.CPComponent).Text = DirectCast(c, String)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetHeaderToolTip(b As Object, c As Object)
        DirectCast(b, Cydalio.Win.Controls.CPHeader).ToolTip = DirectCast(c, String)
    End Sub

    ''' <summary>
    ''' DockStyle is an enum, so values outside its members reach the control unchecked.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetDockingTabDock(b As Object, c As System.Windows.Forms.DockStyle)
        DirectCast(b, C1.Win.C1Command.C1DockingTab).Dock = c
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetDockingTabShowTabs(b As Object, c As Boolean)
        DirectCast(b, C1.Win.C1Command.C1DockingTab).ShowTabs = c
    End Sub

    ''' <summary>
    ''' Returns the editor field of this form as Object; the text-area helpers further down expect
    ''' the TextEditorControl it holds.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetMdxEditor(b As Object) As Object
        Return DirectCast(b, PowerDAXEditor).MdxEditor
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetCPHeader1(b As Object) As Object
        Return DirectCast(b, PowerDAXEditor).CPHeader1
    End Function

    ''' <summary>
    ''' WinForms raises DragOver and DragDrop on a control only while AllowDrop is True, so this
    ''' must be set on any target handed to AddDragOver or AddDragDrop.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetAllowDrop(b As Object, c As Boolean)
        DirectCast(b, System.Windows.Forms.Control).AllowDrop = c
    End Sub

    ''' <summary>
    ''' AllowToolTip and MdxCommand cast to MdxEditor, while the display setters from here down to
    ''' SetVRulerRow cast to TextEditorControlBase and so accept any editor derived from that base.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetAllowToolTip(b As Object, c As Boolean)
        DirectCast(b, Cydalio.Win.Controls.MdxEditor).AllowToolTip = c
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetIsIconBarVisible(b As Object, c As Boolean)
        DirectCast(b, ICSharpCode.TextEditor.TextEditorControlBase).IsIconBarVisible = c
    End Sub

    ''' <summary>
    ''' Sets the editor's command string; like other String casts, a non-string c throws.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetMdxCommand(b As Object, c As Object)
        DirectCast(b, Cydalio.Win.Controls.MdxEditor).MdxCommand = DirectCast(c, String)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetShowEOLMarkers(b As Object, c As Boolean)
        DirectCast(b, ICSharpCode.TextEditor.TextEditorControlBase).ShowEOLMarkers = c
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetShowInvalidLines(b As Object, c As Boolean)
        DirectCast(b, ICSharpCode.TextEditor.TextEditorControlBase).ShowInvalidLines = c
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetShowLineNumbers(b As Object, c As Boolean)
        DirectCast(b, ICSharpCode.TextEditor.TextEditorControlBase).ShowLineNumbers = c
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetShowSpaces(b As Object, c As Boolean)
        DirectCast(b, ICSharpCode.TextEditor.TextEditorControlBase).ShowSpaces = c
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetEditorShowTabs(b As Object, c As Boolean)
        DirectCast(b, ICSharpCode.TextEditor.TextEditorControlBase).ShowTabs = c
    End Sub

    ''' <summary>
    ''' VRulerRow sets where the vertical ruler is drawn; it has a visible effect only while
    ''' ShowVRuler is True.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetShowVRuler(b As Object, c As Boolean)
        DirectCast(b, ICSharpCode.TextEditor.TextEditorControlBase).ShowVRuler = c
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetVRulerRow(b As Object, c As Integer)
        DirectCast(b, ICSharpCode.TextEditor.TextEditorControlBase).VRulerRow = c
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetGoldenrodColor() As System.Drawing.Color
        Return System.Drawing.Color.Goldenrod
    End Function

    ''' <summary>
    ''' WinForms divides the current scaling dimensions by these; with 6,13 stored and a running
    ''' font measuring 7,15, widths scale by 7/6 and heights by 15/13.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetAutoScaleDimensions(b As Object, c As System.Drawing.SizeF)
        DirectCast(b, System.Windows.Forms.ContainerControl).AutoScaleDimensions = c
    End Sub

    ''' <summary>
    ''' The mode chooses what AutoScaleDimensions is compared against, so it has to match the units
    ''' of the stored dimensions.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetAutoScaleMode(b As Object, c As System.Windows.Forms.AutoScaleMode)
        DirectCast(b, System.Windows.Forms.ContainerControl).AutoScaleMode = c
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetFormClientSize(b As Object, c As System.Drawing.Size)
        DirectCast(b, System.Windows.Forms.Form).ClientSize = c
    End Sub

    ''' <summary>
    ''' StartPosition is read when the form is first shown, so setting it afterwards does not move
    ''' the form.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetStartPosition(b As Object, c As System.Windows.Forms.FormStartPosition)
        DirectCast(b, System.Windows.Forms.Form).StartPosition = c
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetFormText(b As Object, c As Object)
        DirectCast(b, System.Windows.Forms.Form).Text = DirectCast(c, String)
    End Sub

    ''' <summary>
    ''' VisualStyleHolder and VisualStyle (SetFormVisualStyle) are different C1RibbonForm
    ''' properties; each helper sets only its own.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetVisualStyleHolder(b As Object, c As C1.Win.C1Ribbon.VisualStyle)
        DirectCast(b, C1.Win.C1Ribbon.C1RibbonForm).VisualStyleHolder = c
    End Sub

    ''' <summary>
    ''' EndInit closes a BeginInit on the same object; b must implement ISupportInitialize or the
    ''' cast throws.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub EndInitialization(b As Object)
        DirectCast(b, System.ComponentModel.ISupportInitialize).EndInit()
    End Sub

    ''' <summary>
    ''' ResumeLayout(True) runs pending layout at once; with False it is deferred until
    ''' PerformControlLayout or a later layout pass.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub ResumeControlLayout(b As Object, c As Boolean)
        DirectCast(b, System.Windows.Forms.Control).ResumeLayout(c)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub PerformControlLayout(b As Object)
        DirectCast(b, System.Windows.Forms.Control).PerformLayout()
    End Sub

    ''' <summary>
    ''' VB ignores RemoveHandler for a delegate that is not subscribed, so a remove followed by an
    ''' add leaves exactly one subscription even if the add was done before.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub RemoveButtonClick(b As Object, c As Object)
        RemoveHandler DirectCast(b, C1.Win.C1Ribbon.RibbonButton).Click, DirectCast(c, System.EventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub AddButtonClick(b As Object, c As Object)
        AddHandler DirectCast(b, C1.Win.C1Ribbon.RibbonButton).Click, DirectCast(c, System.EventHandler)
    End Sub

    ''' <summary>
    ''' The combo, check box, numeric box and text box pairs follow the same remove/add pattern,
    ''' each casting c to System.EventHandler; a delegate of another type with the same signature
    ''' still fails the cast.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub RemoveComboSelectedIndexChanged(b As Object, c As Object)
        RemoveHandler DirectCast(b, C1.Win.C1Ribbon.RibbonComboBox).SelectedIndexChanged, DirectCast(c, System.EventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub AddComboSelectedIndexChanged(b As Object, c As Object)
        AddHandler DirectCast(b, C1.Win.C1Ribbon.RibbonComboBox).SelectedIndexChanged, DirectCast(c, System.EventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub RemoveCheckBoxCheckedChanged(b As Object, c As Object)
        RemoveHandler DirectCast(b, C1.Win.C1Ribbon.RibbonCheckBox).CheckedChanged, DirectCast(c, System.EventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub AddCheckBoxCheckedChanged(b As Object, c As Object)
        AddHandler DirectCast(b, C1.Win.C1Ribbon.RibbonCheckBox).CheckedChanged, DirectCast(c, System.EventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub RemoveNumericBoxValueChanged(b As Object, c As Object)
        RemoveHandler DirectCast(b, C1.Win.C1Ribbon.RibbonNumericBox).ValueChanged, DirectCast(c, System.EventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub AddNumericBoxValueChanged(b As Object, c As Object)
        AddHandler DirectCast(b, C1.Win.C1Ribbon.RibbonNumericBox).ValueChanged, DirectCast(c, System.EventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub RemoveTextBoxTextChanged(b As Object, c As Object)
        RemoveHandler DirectCast(b, C1.Win.C1Ribbon.RibbonTextBox).TextChanged, DirectCast(c, System.EventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub AddTextBoxTextChanged(b As Object, c As Object)
        AddHandler DirectCast(b, C1.Win.C1Ribbon.RibbonTextBox).TextChanged, DirectCast(c, System.EventHandler)
    End Sub

    ''' <summary>
    ''' This event uses CubeObjectsSource.PropertyChangeHandler, so a System.EventHandler or a
    ''' ComponentModel PropertyChangedEventHandler passed as c throws at the cast.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub RemoveCubeObjectsPropertyChanged(b As Object, c As Object)
        RemoveHandler DirectCast(b, Cydalio.Win.OLAP.CubeObjectsSource).PropertyChanged, DirectCast(c, Cydalio.Win.OLAP.CubeObjectsSource.PropertyChangeHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub AddCubeObjectsPropertyChanged(b As Object, c As Object)
        AddHandler DirectCast(b, Cydalio.Win.OLAP.CubeObjectsSource).PropertyChanged, DirectCast(c, Cydalio.Win.OLAP.CubeObjectsSource.PropertyChangeHandler)
    End Sub

    ''' <summary>
    ''' Lets a shared caller run the form's InitializeComponent; b has to be a PowerDAXEditor.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallInitializeComponent(b As Object)
        DirectCast(b, PowerDAXEditor).InitializeComponent()
    End Sub

    ''' <summary>
    ''' With KeyPreview True the form gets key events before the focused control does.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetKeyPreview(b As Object, c As Boolean)
        DirectCast(b, System.Windows.Forms.Form).KeyPreview = c
    End Sub

    ''' <summary>
    ''' Reads through the IColorSchema interface, so any implementer works, not only this form.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetColorSchemaOf(b As Object) As Cydalio.Common.Constants.ColorSchemaEnum
        Return DirectCast(b, Cydalio.Common.IColorSchema).ColorSchema
    End Function

    ''' <summary>
    ''' Maps the colour scheme to a ribbon VisualStyle by delegating to PPCommonRoutines.FormSkin;
    ''' the result is usually fed to SetFormVisualStyle.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetFormSkin(MyValue As Cydalio.Common.Constants.ColorSchemaEnum) As C1.Win.C1Ribbon.VisualStyle
        Return PPCommonRoutines.FormSkin(MyValue)
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetFormVisualStyle(b As Object, c As C1.Win.C1Ribbon.VisualStyle)
        DirectCast(b, C1.Win.C1Ribbon.C1RibbonForm).VisualStyle = c
    End Sub

    ''' <summary>
    ''' QueryDataSource and PivotStyles are read from a DAXTable and returned as Object for the
    ''' caller to pass on.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetTableQueryDataSource(b As Object) As Object
        Return DirectCast(b, Cydalio.Win.OLAP.DAXTable).QueryDataSource
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetTablePivotStyles(b As Object) As Object
        Return DirectCast(b, Cydalio.Win.OLAP.DAXTable).PivotStyles
    End Function

    ''' <summary>
    ''' Returns the result of PivotStyles.Clone typed as Object.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function ClonePivotStyles(b As Object) As Object
        Return DirectCast(b, Cydalio.Olap.Data.PivotStyles).Clone()
    End Function

    ''' <summary>
    ''' Together with GetTextArea this walks editor, then active TextAreaControl, then TextArea,
    ''' which is the control the drag, mouse and key helpers below attach to.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetActiveTextAreaControl(b As Object) As Object
        Return DirectCast(b, ICSharpCode.TextEditor.TextEditorControl).ActiveTextAreaControl
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetTextArea(b As Object) As Object
        Return DirectCast(b, ICSharpCode.TextEditor.TextAreaControl).TextArea
    End Function

    ''' <summary>
    ''' These Add helpers have no Remove partner, so calling one twice for the same handler makes it
    ''' run twice per event.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub AddDragOver(b As Object, c As Object)
        AddHandler DirectCast(b, System.Windows.Forms.Control).DragOver, DirectCast(c, System.Windows.Forms.DragEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub AddDragDrop(b As Object, c As Object)
        AddHandler DirectCast(b, System.Windows.Forms.Control).DragDrop, DirectCast(c, System.Windows.Forms.DragEventHandler)
    End Sub

    ''' <summary>
    ''' MouseUp and MouseDown both use MouseEventHandler; c must be exactly that delegate type.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub AddMouseUp(b As Object, c As Object)
        AddHandler DirectCast(b, System.Windows.Forms.Control).MouseUp, DirectCast(c, System.Windows.Forms.MouseEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub AddMouseDown(b As Object, c As Object)
        AddHandler DirectCast(b, System.Windows.Forms.Control).MouseDown, DirectCast(c, System.Windows.Forms.MouseEventHandler)
    End Sub

    ''' <summary>
    ''' KeyUp and KeyDown use KeyEventHandler; pair them with SetKeyPreview when the form itself
    ''' should see keys first.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub AddKeyUp(b As Object, c As Object)
        AddHandler DirectCast(b, System.Windows.Forms.Control).KeyUp, DirectCast(c, System.Windows.Forms.KeyEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub AddKeyDown(b As Object, c As Object)
        AddHandler DirectCast(b, System.Windows.Forms.Control).KeyDown, DirectCast(c, System.Windows.Forms.KeyEventHandler)
    End Sub

    ''' <summary>
    ''' Returns the DAXTable's command text as Object, which IsEmptyText below can test.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetTableCommandText(b As Object) As Object
        Return DirectCast(b, Cydalio.Win.OLAP.DAXTable).CommandText
    End Function

    ''' <summary>
    ''' Nothing and "" both return True and "SELECT" returns False, but a non-string b throws
    ''' InvalidCastException rather than returning True or False.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function IsEmptyText(b As Object) As Boolean
        Return String.IsNullOrEmpty(DirectCast(b, String))
    End Function

    ''' <summary>
    ''' Assigns the editor's whole Text; a Nothing value passes DirectCast and is handed to the
    ''' editor as is.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetEditorText(b As Object, c As Object)
        DirectCast(b, ICSharpCode.TextEditor.TextEditorControlBase).Text = DirectCast(c, String)
    End Sub

    ''' <summary>
    ''' Runs this form's InitialiseRibbon; the ribbon handler helpers above need the ribbon controls
    ''' it sets up.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallInitialiseRibbon(b As Object)
        DirectCast(b, PowerDAXEditor).InitialiseRibbon()
    End Sub

    ''' <summary>
    ''' DataSource and DAXCommand are read from a DAXQuery; b must be that type, not a DAXTable.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetDAXQueryDataSource(b As Object) As Object
        Return DirectCast(b, Cydalio.Solutions.DAXQuery).DataSource
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetDAXQueryCommand(b As Object) As Object
        Return DirectCast(b, Cydalio.Solutions.DAXQuery).DAXCommand
    End Function

    ''' <summary>
    ''' This getter, GetEditorCube and GetDataSourceCube give two routes to a cube: the form's own
    ''' Cube and DataSource.Cube read from a data source.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetEditorDataSource(b As Object) As Object
        Return DirectCast(b, PowerDAXEditor).DataSource
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetDataSourceCube(b As Object) As Object
        Return DirectCast(b, Cydalio.Solutions.DataSource).Cube
    End Function

    ''' <summary>
    ''' The getter returns the field as Object, while the setter casts c to DimOlapReport, so only
    ''' that type or Nothing can be stored.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetDimensionsSource(b As Object) As Object
        Return DirectCast(b, PowerDAXEditor).mvarDimensionsSource
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetEditorCube(b As Object) As Object
        Return DirectCast(b, PowerDAXEditor).Cube
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetDimensionsSource(b As Object, c As Object)
        DirectCast(b, PowerDAXEditor).mvarDimensionsSource = DirectCast(c, DimOlapReport)
    End Sub

#End Region

End Class
