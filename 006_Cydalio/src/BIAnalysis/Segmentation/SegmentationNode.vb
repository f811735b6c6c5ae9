' A component that holds the display state of one segmentation node: caption, number, percentage
' and their formatted text, colours, font, image settings, layout rectangles, and links to its
' control, level and parent node. Most property setters compare the new value with the stored one
' and, only on a change, raise PropertyChanged through OnPropertyChanged with the matching
' Property member. A hover tooltip is built as HTML in a shared field.
' SetSummaryToolTip(hierarchy) starts it, the three-argument SetSummaryToolTip adds rows, and
' CloseSummaryToolTip ends the table. ShortToolTip builds a fallback from an SAMember tag.
' BuildString and ParseString turn the font, colours and gradient into "Key:value;" text and back,
' and CreateInstance applies such text to a new node.
Imports System
Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Xml
Imports Cydalio.Win.Controls

Namespace BIAnalysis.Segmentation

<DesignTimeVisible(False), ToolboxItem(False)> Partial Public Class SegmentationNode
    Inherits System.ComponentModel.Component

#Region " Component Designer generated code "

    ' Summary:
    '     Initializes a new instance of the System.ComponentModel.Component class using
    '     the specified container.
    '
    ' Parameters:
    '      Container: container - An object that implements System.ComponentModel.IContainer to
    '     which this System.ComponentModel.Component will add itself.
    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        ' Chains to the parameterless constructor so InitializeComponent runs before the node
        ' joins the container; once added, disposing the container also disposes this node.
        MyClass.New()

        'Required For Windows.Forms Class Composition Designer Support
        Container.Add(Me)

    End Sub

    ''' <summary>
    ''' Each construction path passes through here, so the private components container always
    ''' exists before Dispose can run.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

    End Sub

    ' Summary:
    '     Releases the unmanaged resources used by the System.ComponentModel.Component
    '     and optionally releases the managed resources.
    '
    ' Parameters:
    '   disposing: true to release both managed and unmanaged resources; false to release
    '     only unmanaged resources.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Owned components are released only on an explicit Dispose, not from finalization, where
        ' other managed objects may already be gone.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' Base disposal runs on both paths so the component is removed from its site and the
        ' Disposed event is raised.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows.Forms Class Composition Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows.Forms Class Composition Designer
    'It can be modified using the Windows.Forms Class Composition Designer.
    'Do not modify it using the code editor.
    <DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
    End Sub

#End Region

    ''' <summary>
    ''' The third argument does not mean the same thing for every property. The colour, gradient,
    ''' font, image, index, position, indent and bold setters pass the value from before the change.
    ''' Caption, Value, Percentage, NodeType, FormattedValue and FormattedPercentage pass the newly
    ''' stored value.
    ''' </summary>
    Public Delegate Sub PropChangeHandler(ByVal MyPage As SegmentationNode, ByVal MyProperty As SegmentationNode.[Property], ByVal MyOldValue As Object)

    ''' <summary>
    ''' Tells a PropertyChanged handler which setter fired, so one handler can react to all node
    ''' changes.
    ''' </summary>
    Public Enum [Property]
        Caption
        Value
        Percentage
        BackColor1
        BackColor2
        GradientMode
        BorderColor
        ShadowColor1
        ShadowColor2
        Font
        ForeColor
        ImageList
        ImageIndex
        Image
        ImagePosition
        Indent
        BoldSelected
        FormattedValue
        FormattedPercentage
        NodeType
    End Enum

    ''' <summary>
    ''' Caption, FormattedValue and FormattedPercentage start as Nothing until assigned; their
    ''' setters call Equals on the stored string.
    ''' </summary>
    Protected mvarCaption As String
    Protected mvarValue As Double
    Protected mvarPercentage As Double
    ''' <summary>
    ''' Display text for the value and percentage, set from outside; it is what the tooltips show,
    ''' not text derived from mvarValue or mvarPercentage.
    ''' </summary>
    Protected mvarFormattedValue As String
    Protected mvarFormattedPercentage As String

    ''' <summary>
    ''' Back references to the owning control, level and parent node; this class only stores them
    ''' and never reads them.
    ''' </summary>
    Protected mvarSegmentationControl As SegmentationControl
    Protected mvarSALevel As SegmentationLevel
    ''' <summary>
    ''' Layout rectangles for the whole node, its drawn area, and the image, caption, value and
    ''' percentage parts.
    ''' </summary>
    Protected mvarBounds As Rectangle
    Protected mvarDrawBounds As Rectangle
    Protected mvarImageBounds As Rectangle
    Protected mvarTextBounds As Rectangle
    Protected mvarValueBounds As Rectangle
    Protected mvarPercentageBounds As Rectangle

    ''' <summary>
    ''' BackColour1 and BackColour2 are the two ends of the background gradient; mvarGradientMode
    ''' gives its direction.
    ''' </summary>
    Protected mvarBorderColor As Color
    Protected mvarBackColour1 As Color
    Protected mvarBackColour2 As Color
    Protected mvarShadowColor1 As Color
    Protected mvarShadowColor2 As Color
    Protected mvarTextColor As Color
    Protected mvarGradientMode As LinearGradientMode

    ''' <summary>
    ''' Starts as Nothing; BuildString and the Font setter dereference it, so a font must be in
    ''' place first, for example through ParseString.
    ''' </summary>
    Protected mvarFont As Font
    Protected mvarForeColor As Color
    Protected mvarImage As Image
    Protected mvarImageList As ImageList
    Protected mvarTag As Object
    ''' <summary>
    ''' Index into mvarImageList; HasImage treats any negative value as no image.
    ''' </summary>
    Protected mvarImageIndex As Integer
    Protected mvarImagePosition As ImagePosition
    ''' <summary>
    ''' Indent is stored and reported through PropertyChanged; this class does not apply it when
    ''' drawing.
    ''' </summary>
    Protected mvarIndent As Integer
    Protected mvarBoldSelected As Boolean
    ''' <summary>
    ''' The node type sets the default gradient colours in CreateInstance; the subtype is stored
    ''' without any change event.
    ''' </summary>
    Protected mvarNodeType As SANodeTypeEnum
    Protected mvarNodeSubType As SANodeTypeEnum
    ''' <summary>
    ''' Holds the HTML tooltip as it is being built; the SetSummaryToolTip overloads and the
    ''' ShortToolTip getter test whether it is empty to choose what to do.
    ''' </summary>
    Protected mvarShortToolTip As String
    Protected mvarLongToolTip As String

    ''' <summary>
    ''' Set by the caller to link nodes into a hierarchy; nothing here walks the chain.
    ''' </summary>
    Protected mvarParentNode As SegmentationNode

    ''' <summary>
    ''' Raised only through OnPropertyChanged, so a derived class can intercept every change
    ''' notification.
    ''' </summary>
    Public Event PropertyChanged As PropChangeHandler

    ''' <summary>
    ''' Builds a separate node and leaves this one untouched. Its fields are set directly, so no
    ''' PropertyChanged event is raised. Gradient colours are chosen from the node type offset by
    ''' two. For example, type 3 gives I = 1, a Gold to Goldenrod fill. Types outside 2 to 5 keep
    ''' the default empty colours. A non-empty style string is then applied through ParseString.
    ''' </summary>
    Public Function CreateInstance(ByVal MyProperty As String, ByVal MyNodeType As SANodeTypeEnum) As SegmentationNode
        Dim mvarSegmentationNode As SegmentationNode
        Dim I As Integer
        Dim blnSet As Boolean

        mvarSegmentationNode = New SegmentationNode
        With mvarSegmentationNode
            .mvarGradientMode = LinearGradientMode.Vertical
            ' Shifts the node type so that the first styled type, value 2, maps to case 0.
            I = MyNodeType - 2
            Select Case I
                Case 0
                    .mvarBackColour1 = Color.Goldenrod
                    .mvarBackColour2 = Color.Gold
                Case 1
                    .mvarBackColour1 = Color.Gold
                    .mvarBackColour2 = Color.Goldenrod
                Case 2
                    .mvarBackColour1 = Color.LightSteelBlue
                    .mvarBackColour2 = Color.WhiteSmoke
                Case 3
                    .mvarBackColour1 = Color.DarkSeaGreen
                    .mvarBackColour2 = Color.Honeydew
            End Select

            ' Nothing and "" both skip parsing, leaving the new node with only the type-based
            ' colours and vertical gradient.
            blnSet = Not String.IsNullOrEmpty(MyProperty)
            If (blnSet) Then
                .ParseString(MyProperty)
            End If
        End With

        ' The caller owns the returned node; it is not linked to this node, a control, a level or
        ' a parent.
        CreateInstance = mvarSegmentationNode

    End Function

    ''' <summary>
    ''' Plain storage with no change event; the parent is not told it has a child.
    ''' </summary>
    Public Property ParentNode() As SegmentationNode
        Get
            ParentNode = mvarParentNode
        End Get
        Set(ByVal Value As SegmentationNode)
            mvarParentNode = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored without comparison or notification, unlike NodeType.
    ''' </summary>
    Public Property NodeSubType() As SANodeTypeEnum
        Get
            NodeSubType = mvarNodeSubType
        End Get
        Set(ByVal Value As SANodeTypeEnum)
            mvarNodeSubType = Value
        End Set
    End Property

    ''' <summary>
    ''' Notifies only on a real change; the event's third argument is the new type.
    ''' </summary>
    Public Property NodeType() As SANodeTypeEnum
        Get
            NodeType = mvarNodeType
        End Get
        Set(ByVal Value As SANodeTypeEnum)
            ' Comparing first keeps repeated assignments of the same type from re-raising the
            ' event.
            If (mvarNodeType <> Value) Then
                mvarNodeType = Value
                OnPropertyChanged([Property].NodeType, Value)
            Else
                Exit Property
            End If
        End Set
    End Property

    ''' <summary>
    ''' Ready-made text for the value; ShortToolTip and SetSummaryToolTip insert it verbatim into
    ''' the tooltip HTML.
    ''' </summary>
    Public Property FormattedValue() As String
        Get
            FormattedValue = mvarFormattedValue
        End Get
        Set(ByVal Value As String)
            ' String.Equals is ordinal and case-sensitive, so "1,0" and "1.0" count as different.
            ' The call is made on the stored string, so the field must already hold a string.
            If (Not mvarFormattedValue.Equals(Value)) Then
                mvarFormattedValue = Value
                OnPropertyChanged([Property].FormattedValue, Value)
            Else
                Exit Property
            End If
        End Set
    End Property

    ''' <summary>
    ''' Ready-made percentage text; handled exactly like FormattedValue, including passing the new
    ''' text to the event.
    ''' </summary>
    Public Property FormattedPercentage() As String
        Get
            FormattedPercentage = mvarFormattedPercentage
        End Get
        Set(ByVal Value As String)
            If (Not mvarFormattedPercentage.Equals(Value)) Then
                mvarFormattedPercentage = Value
                OnPropertyChanged([Property].FormattedPercentage, Value)
            Else
                Exit Property
            End If
        End Set
    End Property


    ''' <summary>
    ''' Hidden from the property grid and raises no event, so moving a node does not notify
    ''' PropertyChanged listeners.
    ''' </summary>
    <Browsable(False)> Public Property Bounds() As Rectangle
        Get
            Bounds = mvarBounds
        End Get
        Set(ByVal Value As Rectangle)
            Dim Modified As Boolean

            ' Rectangle equality compares location and size; an identical rectangle leaves the
            ' field as it was.
            Modified = Not (mvarBounds.Equals(Value))
            If (Modified = True) Then
                mvarBounds = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same compare-then-store pattern as Bounds, with no notification.
    ''' </summary>
    <Browsable(False)> Public Property DrawBounds() As Rectangle
        Get
            DrawBounds = mvarDrawBounds
        End Get
        Set(ByVal Value As Rectangle)
            Dim Modified As Boolean

            Modified = Not (mvarDrawBounds.Equals(Value))
            If (Modified = True) Then
                mvarDrawBounds = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Replaces the whole tooltip with raw text. A later SetSummaryToolTip(hierarchy) then does
    ''' nothing, because it only builds into an empty tooltip.
    ''' </summary>
    Friend Sub SetShortToolTip(ByVal MyString As String)
        mvarShortToolTip = MyString
    End Sub

    ''' <summary>
    ''' Adds one three-column row (caption, value, percentage) to a summary whose header
    ''' SetSummaryToolTip(hierarchy) has already written. The values are inserted as given, without
    ''' HTML encoding.
    ''' </summary>
    Public Sub SetSummaryToolTip(ByVal MyCaption As String, ByVal MyValue As String, ByVal MyPercentage As String)

        '<tr><td><parm>@PropertyName</parm></td><td><b><parm>@ActualValue</parm></b></td><td><b><parm>@TrendData</parm></b></td></tr>

        Dim strItem As String
        Dim blnInitialise As Boolean

        ' If no header exists yet, the row is dropped rather than creating a table-less fragment.
        blnInitialise = Not String.IsNullOrEmpty(mvarShortToolTip)
        If (blnInitialise = False) Then
            Exit Sub
        End If

        ' The non-breaking spaces indent the value and trend columns from the caption column,
        ' matching the heading row.
        strItem = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>&nbsp;&nbsp;&nbsp;@ActualValue</parm></b></td><td><b><parm>&nbsp;&nbsp;&nbsp;@TrendData</parm></b></td></tr>"
        strItem = Replace(strItem, "@PropertyName", MyCaption)
        strItem = Replace(strItem, "@ActualValue", MyValue)
        strItem = Replace(strItem, "@TrendData", MyPercentage)

        ' Rows build up in call order; nothing removes them before the tooltip is reset.
        mvarShortToolTip = mvarShortToolTip & strItem

    End Sub

    ''' <summary>
    ''' Ends the table left open by SetSummaryToolTip(hierarchy). Call it once, after the last row;
    ''' it appends "&lt;/table&gt;" even if nothing was started.
    ''' </summary>
    Public Sub CloseSummaryToolTip()

        mvarShortToolTip = mvarShortToolTip & "</table>"

    End Sub

    ''' <summary>
    ''' Starts a summary tooltip. It writes a title with the node caption, a value and percentage
    ''' table, a hierarchy table, and then opens a heading table that later rows from the
    ''' three-argument overload fill. The expected order of calls is this method, then any number of
    ''' row calls, then CloseSummaryToolTip.
    ''' </summary>
    Public Sub SetSummaryToolTip(ByVal MyHierarchyName As String)

        '<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>
        Dim strItem As String
        Dim blnInitialise As Boolean

        ' Runs only on an empty tooltip, so a second call cannot stack a second header onto an
        ' existing summary.
        blnInitialise = String.IsNullOrEmpty(mvarShortToolTip)
        If (blnInitialise = False) Then
            Exit Sub
        End If

        ' Nothing also counts as empty above, so the field is reset to "" before anything is
        ' appended.
        mvarShortToolTip = String.Empty
        mvarShortToolTip = mvarShortToolTip & "<table><tr><td><parm><img src='res://Member'></parm></td>"
        mvarShortToolTip = mvarShortToolTip & "<td><parm></parm></td>"
        mvarShortToolTip = mvarShortToolTip & "<td><b><parm>@Title</parm></b></td></tr></table>"
        ' Replace scans the whole string, but only the header has been written so far, so only the
        ' title placeholder is affected.
        mvarShortToolTip = Replace(mvarShortToolTip, "@Title", Me.Caption)
        mvarShortToolTip = mvarShortToolTip & "<parm><hr noshade size=1 style='margin:2' color=#808080></parm>"

        ' Every row starts from a fresh template string, so values filled into one row never leak
        ' into the next.
        strItem = String.Empty
        strItem = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
        mvarShortToolTip = mvarShortToolTip & "<table>"
        strItem = Replace(strItem, "@PropertyName", My.Resources.PowerPanels.ELEMENT_VALUE)
        strItem = Replace(strItem, "@PropertyValue", Me.FormattedValue)
        mvarShortToolTip = mvarShortToolTip & strItem

        strItem = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
        strItem = Replace(strItem, "@PropertyName", My.Resources.PowerPanels.ELEMENT_PERCENT)
        strItem = Replace(strItem, "@PropertyValue", Me.FormattedPercentage)
        mvarShortToolTip = mvarShortToolTip & strItem
        mvarShortToolTip = mvarShortToolTip & "</table>"
        mvarShortToolTip = mvarShortToolTip & "<parm><hr noshade size=1 style='margin:1' color=#808080></parm>"

        ' A separate table with a rule below it keeps the hierarchy line apart from the value and
        ' percentage block.
        mvarShortToolTip = mvarShortToolTip & "<table>"
        strItem = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
        strItem = Replace(strItem, "@PropertyName", My.Resources.PowerPanels.ELEMENT_HIERARCHY)
        strItem = Replace(strItem, "@PropertyValue", MyHierarchyName)
        mvarShortToolTip = mvarShortToolTip & strItem
        mvarShortToolTip = mvarShortToolTip & "</table>"
        mvarShortToolTip = mvarShortToolTip & "<parm><hr noshade size=1 style='margin:1' color=#808080></parm>"

        ' Bold column headings for the rows that SetSummaryToolTip(caption, value, percentage)
        ' appends later; this table is left open for them.
        mvarShortToolTip = mvarShortToolTip & "<table>"
        strItem = "<tr><td><b><parm>@PropertyName</parm></b></td><td><b><parm>&nbsp;&nbsp;&nbsp;@ActualValue</parm></b></td><td><b><parm>&nbsp;&nbsp;&nbsp;@TrendData</parm></b></td></tr>"
        strItem = Replace(strItem, "@PropertyName", My.Resources.PowerPanels.ELEMENT_NAME)
        strItem = Replace(strItem, "@ActualValue", My.Resources.PowerPanels.ELEMENT_VALUE)
        strItem = Replace(strItem, "@TrendData", My.Resources.PowerPanels.ELEMENT_PERCENT)
        mvarShortToolTip = mvarShortToolTip & strItem

        ' A blank row spaces the headings from the first data row.
        strItem = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>&nbsp;&nbsp;&nbsp;@ActualValue</parm></b></td><td><b><parm>&nbsp;&nbsp;&nbsp;@TrendData</parm></b></td></tr>"
        strItem = Replace(strItem, "@PropertyName", "")
        strItem = Replace(strItem, "@ActualValue", "")
        strItem = Replace(strItem, "@TrendData", "")
        mvarShortToolTip = mvarShortToolTip & strItem

    End Sub

    ''' <summary>
    ''' Returns the stored tooltip unchanged unless it is empty. An empty tooltip with an SAMember
    ''' in Tag is built from that member's caption and hierarchy plus this node's formatted value
    ''' and percentage, and then kept. Reading the property can therefore change state.
    ''' </summary>
    Public ReadOnly Property ShortToolTip() As String
        Get
            Dim MyString As String
            Dim blnInitialise As Boolean
            Dim blnNoMember As Boolean

            ' The VB = operator treats Nothing as equal to "", so an unset field also takes the
            ' build path.
            blnInitialise = (mvarShortToolTip = String.Empty)
            If (blnInitialise = True) Then
                blnNoMember = Me.Tag Is Nothing
                If (blnNoMember = True) Then
                    ShortToolTip = mvarShortToolTip
                Else
                    ' Uses an exact type test with Is, so a subclass of SAMember in Tag does not
                    ' trigger the build.
                    blnNoMember = Not (Me.Tag.GetType() Is GetType(SAMember))
                    If (blnNoMember = True) Then
                        ShortToolTip = mvarShortToolTip
                    Else
                        ' Unlike SetSummaryToolTip, this version has no summary heading table; it
                        ' ends after the hierarchy table.
                        Try
                            mvarShortToolTip = mvarShortToolTip & "<table><tr><td><parm><img src='res://Member'></parm></td>"
                            mvarShortToolTip = mvarShortToolTip & "<td><parm></parm></td>"
                            mvarShortToolTip = mvarShortToolTip & "<td><b><parm>@Title</parm></b></td></tr></table>"
                            mvarShortToolTip = Replace(mvarShortToolTip, "@Title", CType(Me.Tag, SAMember).Caption)
                            mvarShortToolTip = mvarShortToolTip & "<parm><hr noshade size=1 style='margin:2' color=#808080></parm>"

                            MyString = String.Empty
                            MyString = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
                            mvarShortToolTip = mvarShortToolTip & "<table>"
                            MyString = Replace(MyString, "@PropertyName", My.Resources.PowerPanels.ELEMENT_VALUE)
                            MyString = Replace(MyString, "@PropertyValue", Me.FormattedValue)
                            mvarShortToolTip = mvarShortToolTip & MyString

                            MyString = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
                            MyString = Replace(MyString, "@PropertyName", My.Resources.PowerPanels.ELEMENT_PERCENT)
                            MyString = Replace(MyString, "@PropertyValue", Me.FormattedPercentage)
                            mvarShortToolTip = mvarShortToolTip & MyString
                            mvarShortToolTip = mvarShortToolTip & "</table>"
                            mvarShortToolTip = mvarShortToolTip & "<parm><hr noshade size=1 style='margin:1' color=#808080></parm>"

                            mvarShortToolTip = mvarShortToolTip & "<table>"
                            MyString = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
                            MyString = Replace(MyString, "@PropertyName", My.Resources.PowerPanels.ELEMENT_HIERARCHY)
                            MyString = Replace(MyString, "@PropertyValue", CType(Me.Tag, SAMember).HierarchyName)
                            mvarShortToolTip = mvarShortToolTip & MyString
                            mvarShortToolTip = mvarShortToolTip & "</table>"

                        Catch Ex As Exception
                            ' Any failure while building clears the partial text, so the next read
                            ' tries again instead of returning a broken fragment.
                            mvarShortToolTip = String.Empty
                        End Try
                        ' The built text is kept in the field, so later reads take the non-empty
                        ' branch and return it directly.
                        ShortToolTip = mvarShortToolTip
                    End If
                End If
            Else
                ' A tooltip already set by SetShortToolTip or SetSummaryToolTip takes priority
                ' over the SAMember fallback.
                ShortToolTip = mvarShortToolTip
            End If
        End Get

    End Property

    ''' <summary>
    ''' Nothing in this class assigns mvarLongToolTip, so the value read here depends on a derived
    ''' class or other code that writes the field.
    ''' </summary>
    Public ReadOnly Property LongToolTip() As String
        Get
            LongToolTip = mvarLongToolTip
        End Get

    End Property

    ''' <summary>
    ''' Text shown for the node and used as the title by SetSummaryToolTip(hierarchy); the event
    ''' receives the new caption.
    ''' </summary>
    Public Property Caption() As String
        '<0 Is caption
        '<1 Is value
        '<2 is percentage
        Get
            Caption = mvarCaption
        End Get
        Set(ByVal Value As String)
            Dim Modified As Boolean

            ' Ordinal, case-sensitive comparison called on the stored string, so the field must
            ' already hold a string.
            Modified = Not (mvarCaption.Equals(Value))
            If (Modified = True) Then
                mvarCaption = Value
                OnPropertyChanged([Property].Caption, Value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The numeric value behind the node; this class never formats it into FormattedValue.
    ''' </summary>
    Public Property Value() As Double
        '<0 Is caption
        '<1 Is value
        '<2 is percentage
        Get
            Value = mvarValue
        End Get
        Set(ByVal Value As Double)
            Dim Modified As Boolean

            ' Double.Equals treats two NaN values as equal, so setting NaN twice raises only one
            ' event, while 0.0 and -0.0 compare equal.
            Modified = Not (mvarValue.Equals(Value))
            If (Modified = True) Then
                mvarValue = Value
                OnPropertyChanged([Property].Value, Value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' No range is enforced; any Double is stored, and nothing here recomputes FormattedPercentage.
    ''' </summary>
    Public Property Percentage() As Double
        '<0 Is caption
        '<1 Is value
        '<2 is percentage
        Get
            Percentage = mvarPercentage
        End Get
        Set(ByVal Value As Double)
            Dim Modified As Boolean

            Modified = Not (mvarPercentage.Equals(Value))
            If (Modified = True) Then
                mvarPercentage = Value
                ' The field has just been replaced, so the event receives the new percentage.
                OnPropertyChanged([Property].Percentage, mvarPercentage)
            End If

        End Set
    End Property

    ''' <summary>
    ''' Start colour of the background gradient; the event receives the colour from before the
    ''' change.
    ''' </summary>
    Public Property BackColor1() As Color
        Get
            BackColor1 = mvarBackColour1
        End Get
        Set(ByVal Value As Color)
            Dim Modified As Boolean
            Dim MyProperty As Object

            Modified = Not (mvarBackColour1.Equals(Value))
            If (Modified = True) Then
                ' The old colour is boxed before it is overwritten so that handlers can compare
                ' old and new.
                MyProperty = mvarBackColour1
                mvarBackColour1 = Value
                OnPropertyChanged([Property].BackColor1, MyProperty)
            End If
        End Set
    End Property

    Public Property BackColor2() As Color
        Get
            BackColor2 = mvarBackColour2
        End Get
        Set(ByVal Value As Color)
            Dim Modified As Boolean
            Dim MyProperty As Object

            Modified = Not (mvarBackColour2.Equals(Value))
            If (Modified = True) Then
                MyProperty = mvarBackColour2
                mvarBackColour2 = Value
                OnPropertyChanged([Property].BackColor2, MyProperty)
            End If

        End Set
    End Property

    ''' <summary>
    ''' Direction of the two-colour fill. ParseString recognises only the five members
    ''' BackwardDiagonal, ForwardDiagonal, Horizontal, None and Vertical.
    ''' </summary>
    Public Property GradientMode() As LinearGradientMode
        Get
            GradientMode = mvarGradientMode
        End Get
        Set(ByVal Value As LinearGradientMode)
            Dim Modified As Boolean
            Dim MyProperty As Object

            ' Plain enum comparison; assigning the current mode returns without an event.
            Modified = Not (mvarGradientMode = Value)
            If (Modified = True) Then
                MyProperty = mvarGradientMode
                mvarGradientMode = Value
                OnPropertyChanged([Property].GradientMode, MyProperty)
            Else
                Exit Property
            End If
        End Set
    End Property


    ''' <summary>
    ''' Border colour. It is written into and read back from the style string as an OLE colour
    ''' integer.
    ''' </summary>
    Public Property BorderColor() As Color
        Get
            BorderColor = mvarBorderColor
        End Get
        Set(ByVal Value As Color)
            Dim Modified As Boolean
            Dim MyProperty As Object

            Modified = Not (mvarBorderColor.Equals(Value))
            If (Modified = True) Then
                MyProperty = mvarBorderColor
                mvarBorderColor = Value
                OnPropertyChanged([Property].BorderColor, MyProperty)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The event receives the previous font. The new Font object is stored as passed, not copied.
    ''' </summary>
    Public Property Font() As Font
        Get
            Font = mvarFont
        End Get
        Set(ByVal Value As Font)
            Dim Modified As Boolean
            Dim MyProperty As Object

            ' Equals is called on the stored font, so a font must already be set. Two Font objects
            ' with the same family, size, style and unit count as equal, which suppresses the
            ' event.
            Modified = Not (mvarFont.Equals(Value))
            If (Modified = True) Then
                MyProperty = mvarFont
                mvarFont = Value
                OnPropertyChanged([Property].Font, MyProperty)
                Exit Property
            Else
                Exit Property
            End If
        End Set
    End Property

    ''' <summary>
    ''' Text colour; its setter uses a different layout but behaves like the others.
    ''' </summary>
    Public Property ForeColor() As Color
        '<0 Is caption
        '<1 Is value
        '<2 is percentage
        Get
            ForeColor = mvarForeColor
        End Get
        Set(ByVal Value As Color)
            Dim Modified As Boolean
            Dim MyProperty As Object

            Modified = Not (mvarForeColor.Equals(Value))
            If (Modified = True) Then
                MyProperty = mvarForeColor
                mvarForeColor = Value
            Else
                Exit Property
            End If
            ' Reached only on a change, because the Else branch has already left the setter; the
            ' event receives the old colour.
            OnPropertyChanged([Property].ForeColor, MyProperty)
        End Set
    End Property

    ''' <summary>
    ''' Nothing is ignored, so the list cannot be cleared through this property. Any non-Nothing
    ''' list raises the event, even the one already stored.
    ''' </summary>
    Public Property ImageList() As ImageList
        Get
            ImageList = mvarImageList
        End Get
        Set(ByVal Value As ImageList)
            Dim MyProperty As Object
            Dim MyModified As Boolean

            ' The test is only for Nothing, not for a change, unlike the other setters.
            MyModified = (Value IsNot Nothing)
            If (MyModified = True) Then
                MyProperty = mvarImageList
                mvarImageList = Value
                OnPropertyChanged([Property].ImageList, MyProperty)
            Else
                Exit Property
            End If

        End Set
    End Property

    ''' <summary>
    ''' Designer attributes: the editor and ImageIndexConverter let the index be picked from a list.
    ''' The default of -1 is the designer's "no image" value, which HasImage also treats as no
    ''' image.
    ''' </summary>
    <DefaultValue(GetType(Integer), "-1"), Editor(GetType(SuperNodeIconEditor), GetType(System.Drawing.Design.UITypeEditor)), TypeConverter(GetType(System.Windows.Forms.ImageIndexConverter))> _
    Public Property ImageIndex() As Integer
        '<0 Is caption
        '<1 Is value
        '<2 is percentage
        Get
            ImageIndex = mvarImageIndex
        End Get
        Set(ByVal Value As Integer)
            Dim Modified As Boolean
            Dim MyProperty As Integer

            ' Integer comparison; the event receives the previous index.
            Modified = Not (mvarImageIndex = Value)
            If (Modified = True) Then
                MyProperty = mvarImageIndex
                mvarImageIndex = Value
                OnPropertyChanged([Property].ImageIndex, MyProperty)
            End If
        End Set
    End Property

    ''' <summary>
    ''' An image set here takes priority over ImageList and ImageIndex in HasImage.
    ''' </summary>
    Public Property Image() As Image
        '<0 Is caption
        '<1 Is value
        '<2 is percentage
        Get
            Image = mvarImage
        End Get
        Set(ByVal Value As Image)
            Dim MyProperty As Image

            ' No equality check, so every assignment raises the event, including Nothing and the
            ' same image again.
            MyProperty = mvarImage
            mvarImage = Value
            OnPropertyChanged([Property].Image, MyProperty)
        End Set
    End Property

    ''' <summary>
    ''' Arbitrary caller data. ShortToolTip looks for an SAMember here to build its fallback
    ''' tooltip.
    ''' </summary>
    Public Property Tag() As Object
        Get
            Tag = mvarTag
        End Get
        Set(ByVal Value As Object)
            mvarTag = Value
        End Set
    End Property

    ''' <summary>
    ''' The previous position is kept as an Integer and boxed that way for the event.
    ''' </summary>
    Public Property ImagePosition() As ImagePosition
        Get
            ImagePosition = mvarImagePosition
        End Get
        Set(ByVal Value As ImagePosition)
            Dim MyProperty As Integer
            Dim Modified As Boolean

            Modified = Not (mvarImagePosition = Value)
            If (Modified = True) Then
                MyProperty = mvarImagePosition
                mvarImagePosition = Value
                OnPropertyChanged([Property].ImagePosition, MyProperty)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Raises the event with the previous indent only when the value differs.
    ''' </summary>
    Public Property Indent() As Integer
        Get
            Indent = mvarIndent
        End Get
        Set(ByVal Value As Integer)
            Dim MyProperty As Integer
            Dim Modified As Boolean

            Modified = Not (mvarIndent = Value)
            If (Modified = True) Then
                MyProperty = mvarIndent
                mvarIndent = Value
                OnPropertyChanged([Property].Indent, MyProperty)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The flag is stored and reported; this class does not use it in drawing.
    ''' </summary>
    Public Property BoldSelected() As Boolean
        '<0 Is caption
        '<1 Is value
        '<2 is percentage
        Get
            BoldSelected = mvarBoldSelected
        End Get
        Set(ByVal Value As Boolean)
            Dim Modified As Boolean
            Dim MyOldValue As Boolean

            Modified = Not (mvarBoldSelected = Value)
            If (Modified = True) Then
                MyOldValue = mvarBoldSelected
                mvarBoldSelected = Value
                OnPropertyChanged([Property].BoldSelected, MyOldValue)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The single place where PropertyChanged is raised. Overriding it lets a derived node react
    ''' before, or instead of, the listeners.
    ''' </summary>
    Protected Overridable Sub OnPropertyChanged(ByVal MyProperty As [Property], ByVal MyOldValue As Object)
        RaiseEvent PropertyChanged(Me, MyProperty, MyOldValue)
    End Sub

    ''' <summary>
    ''' Plain reference with no notification; the control is not told it owns this node.
    ''' </summary>
    Public Property SegmentationControl() As SegmentationControl
        Get
            SegmentationControl = mvarSegmentationControl
        End Get
        Set(ByVal Value As SegmentationControl)
            mvarSegmentationControl = Value
        End Set
    End Property

    ''' <summary>
    ''' Plain reference to the level this node belongs to; no event is raised.
    ''' </summary>
    Public Property SegmentationLevel() As SegmentationLevel
        Get
            SegmentationLevel = mvarSALevel
        End Get
        Set(ByVal Value As SegmentationLevel)
            mvarSALevel = Value
        End Set
    End Property

    ''' <summary>
    ''' Only code in the same assembly can read these; the fields are Protected, so only this class
    ''' or a derived class can set them.
    ''' </summary>
    Friend ReadOnly Property ImageBounds() As Rectangle
        Get
            ImageBounds = mvarImageBounds
        End Get
    End Property

    Friend ReadOnly Property TextBounds() As Rectangle
        Get
            TextBounds = mvarTextBounds
        End Get
    End Property

    Friend ReadOnly Property ValueBounds() As Rectangle
        Get
            ValueBounds = mvarValueBounds
        End Get
    End Property

    Friend ReadOnly Property PercentageBounds() As Rectangle
        Get
            PercentageBounds = mvarPercentageBounds
        End Get
    End Property

    ''' <summary>
    ''' Checks in order: a direct Image wins, otherwise an ImageList with at least one image and a
    ''' non-negative ImageIndex. For example, no Image, a list of 3 images and index 0 returns True,
    ''' while index -1 returns False.
    ''' </summary>
    Friend Overridable Function HasImage() As Boolean
        Dim mvarHasImage As Boolean
        Dim blnModified As Boolean

        ' A direct image needs no list or index.
        blnModified = Me.Image IsNot Nothing
        If (blnModified = True) Then
            mvarHasImage = True
        Else
            ' Each guard below returns False before the next one dereferences, so a missing list
            ' or collection never throws here.
            blnModified = Me.ImageList Is Nothing
            If (blnModified = True) Then
                'No image list
                mvarHasImage = False
            Else
                blnModified = Me.ImageList.Images Is Nothing
                If (blnModified = True) Then
                    mvarHasImage = False
                Else
                    ' An empty list means no image, whatever the index.
                    blnModified = Me.ImageList.Images.Count <= 0
                    If (blnModified = True) Then
                        'Image list is empty
                        mvarHasImage = False
                    Else
                        ' The two index tests split all integers between them, so the final Else
                        ' cannot be reached; the index is not compared with the image count.
                        blnModified = Me.ImageIndex <= -1
                        If (blnModified = True) Then
                            mvarHasImage = False
                        Else
                            blnModified = Me.ImageIndex >= 0
                            If (blnModified = True) Then
                                'Image is index to an image in image list
                                mvarHasImage = True
                            Else
                                mvarHasImage = False
                            End If
                        End If
                    End If
                End If
            End If
        End If

        HasImage = mvarHasImage

    End Function

    ''' <summary>
    ''' Writes the font, colours and gradient as "Key:value;" pairs, which ParseString reads. Every
    ''' pair ends with ";", so splitting the result leaves a trailing empty element. Font must not
    ''' be Nothing.
    ''' </summary>
    Public Function BuildString() As String
        Dim MyString As String = ""

        ' The size is written with Single.ToString, for example "8.25". ParseString reads it back
        ' with CInt, so it returns as 8.
        MyString = MyString & "FontFamily:" & Font.FontFamily.Name & ";"
        MyString = MyString & "FontSize:" & Font.Size.ToString() & ";"
        MyString = MyString & "FontStyle:" & Font.Style.ToString() & ";"
        MyString = MyString & "GraphicsUnit:" & Font.Unit.ToString() & ";"
        ' Colours are stored as OLE colour integers, written with the current culture and read
        ' back with XmlConvert, which uses invariant formatting.
        MyString = MyString & "BackColor1:" & ColorTranslator.ToOle(BackColor1).ToString() & ";"
        MyString = MyString & "BackColor2:" & ColorTranslator.ToOle(BackColor2).ToString() & ";"
        MyString = MyString & "ForeColor:" & ColorTranslator.ToOle(ForeColor).ToString() & ";"
        MyString = MyString & "BorderColor:" & ColorTranslator.ToOle(BorderColor).ToString() & ";"
        ' The enum member name is written, and ParseString matches it case-insensitively.
        MyString = MyString & "GradientMode:" & Me.GradientMode.ToString() & ";"

        BuildString = MyString

    End Function

    ''' <summary>
    ''' Applies a "Key:value;" style string. Keys that are missing keep the current colours,
    ''' gradient, font style and unit, but family and size fall back to Tahoma 8. Fields are written
    ''' directly, with no PropertyChanged. Nothing is applied unless the whole loop and the font
    ''' construction succeed. The input string is always returned unchanged.
    ''' </summary>
    Public Function ParseString(ByVal MyString As String) As String

        Dim StringArray() As String
        Dim MyForeColor As Color
        Dim MyBackColor1 As Color
        Dim MyBackColor2 As Color
        Dim MyBorderColor As Color
        Dim MyFontFamily As String
        Dim MyFontSize As Integer
        Dim MyFontStyle As System.Drawing.FontStyle
        Dim MyGradientMode As LinearGradientMode
        Dim MyGraphicsUnit As System.Drawing.GraphicsUnit
        Dim MyReturnString As String
        Dim MyFont As Font
        Dim blnSet As Boolean
        Dim bln3 As Boolean
        Dim MySanitise As Boolean

        ' Fixed defaults instead of the current font, so a string without FontFamily or FontSize
        ' resets these two values.
        MyFontFamily = "Tahoma"
        MyFontSize = 8
        ' Style and unit are read from the current font outside the Try, so a font must already be
        ' set.
        MyFontStyle = Font.Style
        MyGraphicsUnit = Font.Unit
        MyBackColor1 = BackColor1
        MyBackColor2 = BackColor2
        MyBorderColor = BorderColor
        MyForeColor = ForeColor
        MyGradientMode = GradientMode

        ' Each "Key:value" pair becomes one element. For example, "FontFamily:Arial;FontSize:9;"
        ' splits into "FontFamily:Arial", "FontSize:9" and "".
        StringArray = MyString.Split(";"c)

        blnSet = StringArray Is Nothing
        If (blnSet = True) Then
            MyReturnString = MyString
        Else
            blnSet = StringArray.Length <= 0
            If (blnSet = True) Then
                MyReturnString = MyString
            Else
                Try
                    For I As Integer = StringArray.GetLowerBound(0) To StringArray.GetUpperBound(0)
                        ' Empty elements, such as the one after the final semicolon, are skipped.
                        blnSet = StringArray(I) <> ""
                        If (blnSet = True) Then
                            MySanitise = True

                            ' VB reads this as bln3 = (MySanitise = Contains(...)). MySanitise is
                            ' always True here, so bln3 is just the Contains result. Keys are
                            ' found by substring, and the first match in this order wins.
                            bln3 = MySanitise = StringArray(I).Contains("FontFamily:")
                            If (bln3 = True) Then
                                StringArray(I) = StringArray(I).Replace("FontFamily:", "")
                                StringArray(I) = StringArray(I).Replace(";", "")
                                bln3 = StringArray(I) <> ""
                                If (bln3 = True) Then
                                    MyFontFamily = StringArray(I)
                                End If
                                Continue For
                            End If

                            bln3 = MySanitise = StringArray(I).Contains("FontSize:")
                            If (bln3 = True) Then
                                StringArray(I) = StringArray(I).Replace("FontSize:", "")
                                StringArray(I) = StringArray(I).Replace(";", "")
                                bln3 = StringArray(I) <> ""
                                If (bln3 = True) Then
                                    ' CInt accepts decimal text and rounds to an integer (banker's
                                    ' rounding), so "8.5" gives 8 and "9.5" gives 10. Non-numeric
                                    ' text throws and falls to the Catch, so nothing is applied.
                                    MyFontSize = CInt(StringArray(I))
                                End If
                                Continue For
                            End If

                            bln3 = MySanitise = StringArray(I).Contains("FontStyle:")
                            If (bln3 = True) Then
                                StringArray(I) = StringArray(I).Replace("FontStyle:", "")
                                StringArray(I) = StringArray(I).Replace(";", "")
                                bln3 = StringArray(I) <> ""
                                If (bln3 = True) Then
                                    ' Only single styles match. A combined value such as "Bold,
                                    ' Italic" from Font.Style.ToString matches no case and keeps
                                    ' the current style.
                                    Select Case StringArray(I).ToUpper
                                        Case System.Drawing.FontStyle.Bold.ToString.ToUpper
                                            MyFontStyle = System.Drawing.FontStyle.Bold
                                        Case System.Drawing.FontStyle.Italic.ToString.ToUpper
                                            MyFontStyle = System.Drawing.FontStyle.Italic
                                        Case System.Drawing.FontStyle.Regular.ToString.ToUpper
                                            MyFontStyle = System.Drawing.FontStyle.Regular
                                        Case System.Drawing.FontStyle.Strikeout.ToString.ToUpper
                                            MyFontStyle = System.Drawing.FontStyle.Strikeout
                                        Case System.Drawing.FontStyle.Underline.ToString.ToUpper
                                            MyFontStyle = System.Drawing.FontStyle.Underline
                                    End Select
                                End If
                                Continue For
                            End If

                            bln3 = MySanitise = StringArray(I).Contains("GraphicsUnit:")
                            If (bln3 = True) Then
                                StringArray(I) = StringArray(I).Replace("GraphicsUnit:", "")
                                StringArray(I) = StringArray(I).Replace(";", "")
                                bln3 = StringArray(I) <> ""
                                If (bln3 = True) Then
                                    ' Case-insensitive match on the unit's member name; an unknown
                                    ' name keeps the current font's unit.
                                    Select Case StringArray(I).ToUpper
                                        Case System.Drawing.GraphicsUnit.Display.ToString.ToUpper
                                            MyGraphicsUnit = System.Drawing.GraphicsUnit.Display
                                        Case System.Drawing.GraphicsUnit.Document.ToString.ToUpper
                                            MyGraphicsUnit = System.Drawing.GraphicsUnit.Document
                                        Case System.Drawing.GraphicsUnit.Inch.ToString.ToUpper
                                            MyGraphicsUnit = System.Drawing.GraphicsUnit.Inch
                                        Case System.Drawing.GraphicsUnit.Millimeter.ToString.ToUpper
                                            MyGraphicsUnit = System.Drawing.GraphicsUnit.Millimeter
                                        Case System.Drawing.GraphicsUnit.Pixel.ToString.ToUpper
                                            MyGraphicsUnit = System.Drawing.GraphicsUnit.Pixel
                                        Case System.Drawing.GraphicsUnit.Point.ToString.ToUpper
                                            MyGraphicsUnit = System.Drawing.GraphicsUnit.Point
                                        Case System.Drawing.GraphicsUnit.World.ToString.ToUpper
                                            MyGraphicsUnit = System.Drawing.GraphicsUnit.World
                                    End Select
                                End If
                                Continue For
                            End If

                            bln3 = MySanitise = StringArray(I).Contains("BackColor1:")
                            If (bln3 = True) Then
                                StringArray(I) = StringArray(I).Replace("BackColor1:", "")
                                StringArray(I) = StringArray(I).Replace(";", "")
                                bln3 = StringArray(I) <> ""
                                If (bln3 = True) Then
                                    ' XmlConvert.ToInt32 needs a plain invariant integer; any
                                    ' other text throws, and the Catch then leaves every field
                                    ' unchanged.
                                    MyBackColor1 = ColorTranslator.FromOle(XmlConvert.ToInt32(StringArray(I)))
                                End If
                                Continue For
                            End If

                            bln3 = MySanitise = StringArray(I).Contains("BackColor2:")
                            If (bln3 = True) Then
                                StringArray(I) = StringArray(I).Replace("BackColor2:", "")
                                StringArray(I) = StringArray(I).Replace(";", "")
                                bln3 = StringArray(I) <> ""
                                If (bln3 = True) Then
                                    MyBackColor2 = ColorTranslator.FromOle(XmlConvert.ToInt32(StringArray(I)))
                                End If
                                Continue For
                            End If

                            bln3 = MySanitise = StringArray(I).Contains("ForeColor:")
                            If (bln3 = True) Then
                                StringArray(I) = StringArray(I).Replace("ForeColor:", "")
                                StringArray(I) = StringArray(I).Replace(";", "")
                                bln3 = StringArray(I) <> ""
                                If (bln3 = True) Then
                                    MyForeColor = ColorTranslator.FromOle(XmlConvert.ToInt32(StringArray(I)))
                                End If
                                Continue For
                            End If

                            bln3 = MySanitise = StringArray(I).Contains("BorderColor:")
                            If (bln3 = True) Then
                                StringArray(I) = StringArray(I).Replace("BorderColor:", "")
                                StringArray(I) = StringArray(I).Replace(";", "")
                                bln3 = StringArray(I) <> ""
                                If (bln3 = True) Then
                                    MyBorderColor = ColorTranslator.FromOle(XmlConvert.ToInt32(StringArray(I)))
                                End If
                                Continue For
                            End If

                            bln3 = MySanitise = StringArray(I).Contains("GradientMode:")
                            If (bln3 = True) Then
                                StringArray(I) = StringArray(I).Replace("GradientMode:", "")
                                StringArray(I) = StringArray(I).Replace(";", "")
                                bln3 = StringArray(I) <> ""
                                If (bln3 = True) Then
                                    ' Unknown names fall through and keep the current gradient
                                    ' mode.
                                    Select Case StringArray(I).ToUpper
                                        Case LinearGradientMode.BackwardDiagonal.ToString.ToUpper
                                            MyGradientMode = LinearGradientMode.BackwardDiagonal
                                        Case LinearGradientMode.ForwardDiagonal.ToString.ToUpper
                                            MyGradientMode = LinearGradientMode.ForwardDiagonal
                                        Case LinearGradientMode.Horizontal.ToString.ToUpper
                                            MyGradientMode = LinearGradientMode.Horizontal
                                        Case LinearGradientMode.None.ToString.ToUpper
                                            MyGradientMode = LinearGradientMode.None
                                        Case LinearGradientMode.Vertical.ToString.ToUpper
                                            MyGradientMode = LinearGradientMode.Vertical
                                    End Select
                                End If
                                Continue For
                            End If
                        End If
                    Next

                    ' The font is built only after every pair has parsed. An exception anywhere in
                    ' the loop or in this constructor skips all the assignments below, so the node
                    ' never ends up partly updated.
                    MyFont = New Font(MyFontFamily, MyFontSize, MyFontStyle, MyGraphicsUnit)
                    mvarFont = MyFont
                    mvarBackColour1 = MyBackColor1
                    mvarBackColour2 = MyBackColor2
                    mvarForeColor = MyForeColor
                    mvarBorderColor = MyBorderColor
                    mvarGradientMode = MyGradientMode

                Catch Ex As Exception

                End Try

                ' The input is returned whether parsing succeeded or failed, so the result does
                ' not show whether anything was applied.
                MyReturnString = MyString
            End If
        End If

        ParseString = MyReturnString

    End Function

End Class

End Namespace
