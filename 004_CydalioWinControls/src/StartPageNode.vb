' Holds the caption, numeric values, colours, font, image choice and layout rectangles of one node
' on a StartPage, tied to its page and StartPageLevel. Most style setters compare the new value
' with the stored one, store it, and pass the old value to OnPropertyChanged, which raises
' PropertyChanged so a host can react; the layout, type, tag, tooltip and flag setters store
' without raising anything. The BackColor1, BackColor2 and BorderColor getters derive their result
' from the owning page's ColorSchema rather than from the stored fields. BuildString writes font
' and colour settings as semicolon-separated Key:Value pairs, and ParseString2 reads such a string
' back into the fields without raising events.
Imports Cydalio.Common.Constants

<System.ComponentModel.ToolboxItem(False), System.ComponentModel.DesignTimeVisible(False)> _
Partial Public Class StartPageNode
    Inherits System.ComponentModel.Component

    ''' <summary>
    ''' Handlers receive the node that changed, which property changed, and the previous value boxed
    ''' as Object; the new value is read from the node itself. The boxed type differs by property:
    ''' Value passes a Double, while ImagePosition passes its old value converted to Integer.
    ''' </summary>
    Public Delegate Sub PropChangeHandler(ByVal MyPage As StartPageNode, _
      ByVal MyProperty As [Property], _
      ByVal MyOldValue As Object)

    ' Handles property-changed events by the control host.
    Public Event PropertyChanged As PropChangeHandler

#Region " Control variable "

    ''' <summary>
    ''' Identifies the changed property in PropertyChanged; each raising setter passes its own
    ''' member, so a handler can switch on it to decide what to redraw or re-layout.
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
    End Enum

    ''' <summary>
    ''' Starts as String.Empty rather than Nothing because the Caption setter calls
    ''' mvarCaption.Equals before assigning.
    ''' </summary>
    Protected mvarCaption As String = String.Empty
    Protected mvarValue As Double
    Protected mvarPercentage As Double

    ''' <summary>
    ''' Owning page; SkinBackColor1, SkinBackColor2 and SkinBorderColor read its ColorSchema, and
    ''' fall back to fixed constants while it is Nothing.
    ''' </summary>
    Protected mvarStartPage As StartPage
    Protected mvarSuperLevel As StartPageLevel
    ''' <summary>
    ''' Layout rectangles; Bounds and DrawBounds can be set from outside, while ImageBounds and
    ''' TextBounds are only exposed read-only to the assembly.
    ''' </summary>
    Protected mvarBounds As Rectangle
    Protected mvarDrawBounds As Rectangle
    Protected mvarImageBounds As Rectangle
    Protected mvarTextBounds As Rectangle

    Protected mvarBorderColor As Color
    Protected mvarBackColour1 As Color
    Protected mvarBackColour2 As Color
    Protected mvarShadowColor1 As Color
    Protected mvarShadowColor2 As Color
    Protected mvarTextColor As Color
    Protected mvarGradientMode As SuperLinearGradientMode
    ''' <summary>
    ''' Starts with the Windows Forms default font so BuildString and the Font setter, which
    ''' dereference it, have an object to work on.
    ''' </summary>
    Protected mvarFont As Font = Control.DefaultFont
    Protected mvarForeColor As Color
    Protected mvarImage As Image
	Protected mvarImageList As ImageList
	Protected mvarTag As Object
    ''' <summary>
    ''' Set to -1 by the parameterless constructor; -1 means no ImageList entry is chosen, matching
    ''' the DefaultValue attribute on ImageIndex and the test in HasImage.
    ''' </summary>
    Protected mvarImageIndex As Integer
    Protected mvarImagePosition As ImagePosition
    Protected mvarIndent As Integer
    Protected mvarSuperNodeType As SPNodeTypeEnum
    Protected mvarToolTip As String
    Protected mvarCanBeDeleted As Boolean
    Protected mvarBoldSelected As Boolean
    Protected mvarIsVirtual As Boolean
    Protected mvarIndex As Integer
#End Region

#Region " Class Designer generated code "
    ''' <summary>
    ''' Adds the node to the given container so it is disposed together with the container's other
    ''' components.
    ''' </summary>
    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        MyClass.New()
        Container.Add(Me)
    End Sub

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' Every constructor runs this one, so every node starts with no ImageList image selected.
        mvarImageIndex = -1
    End Sub

    ''' <summary>
    ''' Binds the node to its page and level; without a page, the skin colour getters return their
    ''' fallback constants.
    ''' </summary>
    Public Sub New(ByVal MyStartPage As StartPage, ByVal MyLevel As StartPageLevel)
        Me.New()
        mvarStartPage = MyStartPage
        mvarSuperLevel = MyLevel
    End Sub

    'Component overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Disposes the designer container when called from Dispose(); any exception there is
        ' caught and dropped, and the Finally still runs the base disposal.
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
        Catch ex As Exception
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
    End Sub

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' Builds a new node on the same page and level and copies fields directly, so the copy raises
    ''' no PropertyChanged and has no handlers attached. Value, Percentage, Bounds, DrawBounds, the
    ''' shadow colours, IsVirtual and Index are not copied and keep their defaults; ImageIndex is
    ''' overwritten from this node.
    ''' </summary>
    Public Function Clone() As StartPageNode

        Dim MyNode As New StartPageNode(mvarStartPage, mvarSuperLevel)
        With MyNode
            ' Font, Tag, ImageList and, below, Image are reference types, so the clone shares the
            ' same objects with this node rather than getting copies.
            .mvarFont = Me.mvarFont
            .mvarCaption = Me.mvarCaption
            .mvarGradientMode = Me.mvarGradientMode
            .mvarImageIndex = Me.mvarImageIndex
            .mvarTextColor = Me.mvarTextColor
            .mvarTag = Me.mvarTag
            .mvarBoldSelected = Me.mvarBoldSelected
            .mvarImageList = Me.mvarImageList
        End With

        With MyNode
            .mvarBorderColor = Me.mvarBorderColor
            .mvarBackColour2 = Me.mvarBackColour2
            .mvarImage = Me.mvarImage
            ' ImageBounds and TextBounds are copied even though Bounds and DrawBounds are not.
            .mvarImageBounds = Me.mvarImageBounds
            .mvarTextBounds = Me.mvarTextBounds
            .mvarBackColour1 = Me.mvarBackColour1
            .mvarForeColor = Me.mvarForeColor
            .mvarImagePosition = Me.mvarImagePosition
            .mvarIndent = Me.mvarIndent
            .mvarCanBeDeleted = Me.mvarCanBeDeleted
            .mvarToolTip = Me.mvarToolTip
            .mvarSuperNodeType = Me.mvarSuperNodeType
        End With

        Return MyNode

    End Function

#End Region

#Region " Public Properties "

    ''' <summary>
    ''' Maps the owning page's ColorSchema to a first gradient colour; each Office2010 schema maps
    ''' to the same constant as its plain counterpart. With no page it returns the black constant,
    ''' and a schema outside the six listed cases returns the blue constant.
    ''' </summary>
    Public ReadOnly Property SkinBackColor1() As Color
        Get
            Dim bValid As Boolean = (Not mvarStartPage Is Nothing)
            If Not bValid Then Return SkinColorConstants.BackColor_Black_Active
            Select Case mvarStartPage.ColorSchema
                Case Cydalio.Common.Constants.ColorSchemaEnum.Blue
                    Return SkinColorConstants.BackColor_Blue_Active
                Case Cydalio.Common.Constants.ColorSchemaEnum.Silver
                    Return SkinColorConstants.BackColor_Silver_Active
                Case Cydalio.Common.Constants.ColorSchemaEnum.Black
                    Return SkinColorConstants.BackColor_Black_Active
                Case Cydalio.Common.Constants.ColorSchemaEnum.Office2010Blue
                    Return SkinColorConstants.BackColor_Blue_Active
                Case Cydalio.Common.Constants.ColorSchemaEnum.Office2010Silver
                    Return SkinColorConstants.BackColor_Silver_Active
                Case Cydalio.Common.Constants.ColorSchemaEnum.Office2010Black
                    Return SkinColorConstants.BackColor_Black_Active
            End Select
            Return SkinColorConstants.BackColor_Blue_Active
        End Get
    End Property
    ''' <summary>
    ''' Same mapping as SkinBackColor1 for the second gradient colour, except that a node with no
    ''' page gets the blue constant here rather than black.
    ''' </summary>
    Public ReadOnly Property SkinBackColor2() As Color
        Get
            Dim bValid As Boolean = (Not mvarStartPage Is Nothing)
            If Not bValid Then Return SkinColorConstants.BackColor_Blue_Active2
            Select Case mvarStartPage.ColorSchema
                Case Cydalio.Common.Constants.ColorSchemaEnum.Blue
                    Return SkinColorConstants.BackColor_Blue_Active2
                Case Cydalio.Common.Constants.ColorSchemaEnum.Silver
                    Return SkinColorConstants.BackColor_Silver_Active2
                Case Cydalio.Common.Constants.ColorSchemaEnum.Black
                    Return SkinColorConstants.BackColor_Black_Active2
                Case Cydalio.Common.Constants.ColorSchemaEnum.Office2010Blue
                    Return SkinColorConstants.BackColor_Blue_Active2
                Case Cydalio.Common.Constants.ColorSchemaEnum.Office2010Silver
                    Return SkinColorConstants.BackColor_Silver_Active2
                Case Cydalio.Common.Constants.ColorSchemaEnum.Office2010Black
                    Return SkinColorConstants.BackColor_Black_Active2
            End Select
            Return SkinColorConstants.BackColor_Blue_Active2
        End Get
    End Property
    ''' <summary>
    ''' Same mapping for the border colour; both a missing page and an unlisted schema give the blue
    ''' constant.
    ''' </summary>
    Public ReadOnly Property SkinBorderColor() As Color
        Get
            Dim bValid As Boolean = (Not mvarStartPage Is Nothing)
            If Not bValid Then Return SkinColorConstants.Border_Blue_Active
            Select Case mvarStartPage.ColorSchema
                Case Cydalio.Common.Constants.ColorSchemaEnum.Blue
                    Return SkinColorConstants.Border_Blue_Active
                Case Cydalio.Common.Constants.ColorSchemaEnum.Silver
                    Return SkinColorConstants.Border_Silver_Active
                Case Cydalio.Common.Constants.ColorSchemaEnum.Black
                    Return SkinColorConstants.Border_Black_Active
                Case Cydalio.Common.Constants.ColorSchemaEnum.Office2010Blue
                    Return SkinColorConstants.Border_Blue_Active
                Case Cydalio.Common.Constants.ColorSchemaEnum.Office2010Silver
                    Return SkinColorConstants.Border_Silver_Active
                Case Cydalio.Common.Constants.ColorSchemaEnum.Office2010Black
                    Return SkinColorConstants.Border_Black_Active
            End Select
            Return SkinColorConstants.Border_Blue_Active
        End Get
    End Property


    <System.ComponentModel.Browsable(False)> _
    Public Property Bounds() As Rectangle
        Get
            Return mvarBounds
        End Get
        Set(ByVal Value As Rectangle)
            ' Stores only when the rectangle differs and never raises PropertyChanged, so a host
            ' that moves the node must redraw it on its own.
            Dim bValid As Boolean = Not (mvarBounds.Equals(Value))

            If Not bValid Then Exit Property

            mvarBounds = Value
        End Set
    End Property
    <System.ComponentModel.Browsable(False)> _
    Public Property DrawBounds() As Rectangle
        Get
            Return mvarDrawBounds
        End Get
        Set(ByVal Value As Rectangle)
            ' Like Bounds, an equal rectangle is ignored and no event is raised.
            Dim bValid As Boolean = Not (mvarDrawBounds.Equals(Value))

            If Not bValid Then Exit Property

            mvarDrawBounds = Value
        End Set
    End Property

    ''' <summary>
    ''' Plain flag; setting it raises no event. Clone copies it.
    ''' </summary>
    Public Property CanBeDeleted() As Boolean
        Get
            Return mvarCanBeDeleted
        End Get
        Set(ByVal Value As Boolean)
            mvarCanBeDeleted = Value
        End Set
    End Property

    ''' <summary>
    ''' Plain text; setting it raises no event, and Clone shares the same string.
    ''' </summary>
    Public Property ToolTip() As String
        Get
            Return mvarToolTip
        End Get
        Set(ByVal Value As String)
            mvarToolTip = Value
        End Set
    End Property

    Public Property Caption() As String
        Get
            Return mvarCaption
        End Get
        Set(ByVal Value As String)
            ' Equal text is ignored, so assigning the same caption twice raises PropertyChanged
            ' only once. The comparison is ordinal and case-sensitive: "Home" to "home" counts as
            ' a change.
            Dim bValid As Boolean = Not (mvarCaption.Equals(Value))

            If Not bValid Then Exit Property

            ' The old caption is captured before the overwrite so handlers can compare it with the
            ' new one read from the node.
            Dim oldVal As Object = mvarCaption
            mvarCaption = Value

            Me.OnPropertyChanged([Property].Caption, oldVal)
        End Set
    End Property

    Public Property Value() As Double
        Get
            Return mvarValue
        End Get
        Set(ByVal Value As Double)
            ' Double.Equals treats NaN as equal to NaN, so repeatedly assigning NaN raises the
            ' event only on the first assignment.
            Dim bValid As Boolean = Not (mvarValue.Equals(Value))

            If Not bValid Then Exit Property

            Dim oldVal As Object = mvarValue
            mvarValue = Value

            Me.OnPropertyChanged([Property].Value, oldVal)
        End Set
    End Property

    Public Property Percentage() As Double
        Get
            Return mvarPercentage
        End Get
        Set(ByVal Value As Double)
            ' Same pattern as Value: unchanged values are ignored, otherwise the old Double is
            ' boxed and passed to handlers.
            Dim bValid As Boolean = Not (mvarPercentage.Equals(Value))

            If Not bValid Then Exit Property

            Dim oldVal As Object = mvarPercentage
            mvarPercentage = Value

            Me.OnPropertyChanged([Property].Percentage, oldVal)
        End Set
    End Property

    Public Property BackColor1() As Color
        Get
            ' Returns the schema-derived colour, not mvarBackColour1, so the value a caller sets
            ' is not what this getter returns; the stored field is copied by Clone and is what
            ' handlers are told changed.
            Return SkinBackColor1
        End Get
        Set(ByVal Value As Color)
            ' The comparison is against the stored field, not the schema colour the getter
            ' returns, so setting the colour the getter already reports can still raise an event.
            Dim bValid As Boolean = Not (mvarBackColour1.Equals(Value))
            If Not bValid Then Exit Property

            Dim oldVal As Object = mvarBackColour1
            mvarBackColour1 = Value

            Me.OnPropertyChanged([Property].BackColor1, oldVal)
        End Set
    End Property

    Public Property BackColor2() As Color
        Get
            ' As with BackColor1, reads come from the schema and writes go to mvarBackColour2.
            Return SkinBackColor2
        End Get
        Set(ByVal Value As Color)
            Dim bValid As Boolean = Not (mvarBackColour2.Equals(Value))
            If Not bValid Then Exit Property

            Dim oldVal As Object = mvarBackColour2
            mvarBackColour2 = Value

            Me.OnPropertyChanged([Property].BackColor2, oldVal)
        End Set
    End Property

    Public Property GradientMode() As SuperLinearGradientMode
        Get
            Return mvarGradientMode
        End Get
        Set(ByVal Value As SuperLinearGradientMode)
            ' Enum values are compared directly; only a real change stores the value and notifies
            ' handlers.
            Dim bValid As Boolean = (mvarGradientMode <> Value)

            If Not bValid Then Exit Property

            Dim oldVal As Object = mvarGradientMode
            mvarGradientMode = Value

            Me.OnPropertyChanged([Property].GradientMode, oldVal)

        End Set
    End Property


    Public Property BorderColor() As Color
        Get
            ' Returns the schema border colour; the setter below compares with and writes to
            ' mvarBorderColor instead.
            Return SkinBorderColor
        End Get
        Set(ByVal Value As Color)
            Dim bValid As Boolean = Not (mvarBorderColor.Equals(Value))

            If Not bValid Then Exit Property

            Dim oldVal As Object = mvarBorderColor
            mvarBorderColor = Value

            Me.OnPropertyChanged([Property].BorderColor, oldVal)

        End Set
    End Property

    Public Property Font() As Font
        Get
            Return mvarFont
        End Get
        Set(ByVal Value As Font)
            ' Font.Equals compares the font's attributes, so a new Font object with the same
            ' family, size, style and unit is treated as unchanged and raises nothing.
            Dim bValid As Boolean = Not (mvarFont.Equals(Value))

            If Not bValid Then Exit Property

            Dim oldVal As Object = mvarFont
            mvarFont = Value

            Me.OnPropertyChanged([Property].Font, oldVal)
        End Set
    End Property

    Public Property ForeColor() As Color
        Get
            Return mvarForeColor
        End Get
        Set(ByVal Value As Color)
            ' ForeColor, unlike the back and border colours, reads back the stored field.
            Dim bValid As Boolean = Not (mvarForeColor.Equals(Value))

            If Not bValid Then Exit Property

            Dim oldVal As Object = mvarForeColor
            mvarForeColor = Value

            Me.OnPropertyChanged([Property].ForeColor, oldVal)
        End Set
    End Property

    Public Property ImageList() As ImageList
        Get
            Return mvarImageList
        End Get
        Set(ByVal Value As ImageList)
            ' Assigning Nothing is ignored, so once a list is set it cannot be cleared through
            ' this property; any non-Nothing list, even the same one, raises PropertyChanged.
            Dim bImageListAdded As Boolean = (Not Value Is Nothing)
            If Not bImageListAdded Then Exit Property

            Dim oldVal As Object = mvarImageList
            mvarImageList = Value
            Me.OnPropertyChanged([Property].ImageList, oldVal)
		End Set
    End Property

	'there is an object Image.  Slapping in an editor
	<System.ComponentModel.Editor(GetType(Cydalio.Win.Controls.SuperNodeIconEditor), GetType(System.Drawing.Design.UITypeEditor))> _
	<System.ComponentModel.TypeConverter(GetType(System.Windows.Forms.ImageIndexConverter))> _
	<System.ComponentModel.DefaultValue(GetType(Integer), "-1")> _
	Public Property ImageIndex() As Integer
		Get
			Return mvarImageIndex
		End Get
		Set(ByVal Value As Integer)
			' Any integer is accepted, including values beyond the list's image count; HasImage
			' only checks that it is not negative.
			Dim bValid As Boolean = Not (mvarImageIndex = Value)
			If Not bValid Then Exit Property

			Dim iOldVal As Integer = mvarImageIndex
			mvarImageIndex = Value
			Me.OnPropertyChanged([Property].ImageIndex, iOldVal)
		End Set
	End Property

	Public Property Image() As Image
		Get
			Return mvarImage
		End Get
		Set(ByVal Value As Image)
			' There is no equality check here, so assigning the same image, or Nothing twice,
			' still raises PropertyChanged.
			Dim oldVal As Image = mvarImage
			mvarImage = Value
			Me.OnPropertyChanged([Property].Image, oldVal)
		End Set
	End Property

	''' <summary>
	''' Caller-owned data with no event; Clone shares the same object with the copy.
	''' </summary>
	Public Property Tag() As Object
		Get
			Return mvarTag
		End Get
		Set(ByVal Value As Object)
			mvarTag = Value
		End Set
	End Property

    Public Property ImagePosition() As ImagePosition
        Get
            Return mvarImagePosition
        End Get
        Set(ByVal Value As ImagePosition)
            Dim bValid As Boolean = (mvarImagePosition <> Value)
            If Not bValid Then Exit Property
            ' The old value is passed to handlers as an Integer, so a handler must convert it back
            ' with CType to get an ImagePosition.
            Dim iOldVal As Integer = CInt(mvarImagePosition)
            mvarImagePosition = Value
            Me.OnPropertyChanged([Property].ImagePosition, iOldVal)
        End Set
    End Property

    Public Property Indent() As Integer
        Get
            Return mvarIndent
        End Get
        Set(ByVal Value As Integer)
            ' Changes raise PropertyChanged with the old Integer; no range is enforced, so
            ' negative indents are stored as given.
            Dim bValid As Boolean = (mvarIndent <> Value)
            If Not bValid Then Exit Property
            Dim iOldVal As Integer = mvarIndent
            mvarIndent = Value
            Me.OnPropertyChanged([Property].Indent, iOldVal)
        End Set
    End Property

    Public Property BoldSelected() As Boolean
        Get
            Return mvarBoldSelected
        End Get
        Set(ByVal Value As Boolean)
            ' The old value is read before the comparison; only a real change stores the new value
            ' and notifies handlers.
            Dim bOldVal As Boolean = mvarBoldSelected
            Dim bValid As Boolean = (mvarBoldSelected <> Value)
            If Not bValid Then Exit Property
            mvarBoldSelected = Value
            Me.OnPropertyChanged([Property].BoldSelected, bOldVal)
        End Set
    End Property

    Public Property Type() As SPNodeTypeEnum
        Get
            Return mvarSuperNodeType
        End Get
        Set(ByVal Value As SPNodeTypeEnum)
			' Changing the node type stores the value silently; no [Property] member exists for it
			' and no event is raised.
			Dim bValid As Boolean = Not (mvarSuperNodeType = Value)

			If Not bValid Then Exit Property

			mvarSuperNodeType = Value

        End Set
    End Property
    ''' <summary>
    ''' Plain flag stored without notification; Clone does not copy it.
    ''' </summary>
    Public Property IsVirtual() As Boolean
        Get
            Return mvarIsVirtual
        End Get
        Set(ByVal Value As Boolean)
            mvarIsVirtual = Value
        End Set
    End Property
    ''' <summary>
    ''' Stored as given with no event or range check; Clone leaves the copy at 0.
    ''' </summary>
    Public Property Index() As Integer
        Get
            Return mvarIndex
        End Get
        Set(ByVal Value As Integer)
            mvarIndex = Value
        End Set
    End Property
#End Region

#Region " Protected Methods "


    ' Raises the PropertyChanged event.
    Protected Overridable Sub OnPropertyChanged(ByVal MyProperty As [Property], ByVal MyOldValue As Object)
        ' Every raising setter funnels through here after storing the new value, so handlers see
        ' the new state on the node and the old value in the argument; a subclass overriding this
        ' must call the base to keep the event firing.
        RaiseEvent PropertyChanged(Me, MyProperty, MyOldValue)
    End Sub

#End Region

#Region " Friend Members "

#Region " Friend Properties "

    ''' <summary>
    ''' Reassigning the page changes which ColorSchema the skin colour getters read; no event is
    ''' raised.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Property StartPage() As StartPage
        Get
            Return mvarStartPage
        End Get
        Set(ByVal Value As StartPage)
            mvarStartPage = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored without notification; Clone passes the same level to the copy's constructor.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Property StartPageLevel() As StartPageLevel
        Get
            Return mvarSuperLevel
        End Get
        Set(ByVal Value As StartPageLevel)
            mvarSuperLevel = Value
        End Set
    End Property

    ''' <summary>
    ''' Read-only here; Clone is the only code in this class that assigns the field.
    ''' </summary>
    Friend ReadOnly Property ImageBounds() As Rectangle
        Get
            Return mvarImageBounds
        End Get
    End Property
    Friend ReadOnly Property TextBounds() As Rectangle
        Get
            Return mvarTextBounds
        End Get
    End Property

#End Region

#Region " Friend Methods "

    ''' <summary>
    ''' Returns True when a direct Image is set; otherwise it needs an ImageList whose Images
    ''' collection exists and is non-empty, plus a non-negative ImageIndex.
    ''' </summary>
    Friend Overridable Function HasImage() As Boolean
        Dim bReturn, bValid As Boolean

        bValid = (Not Me.Image Is Nothing)
        If bValid Then
            bReturn = True
        Else
            ' From here bValid means a failure condition: True ends the chain with False, except
            ' at the final index test where it flips meaning again.
            bValid = (Me.ImageList Is Nothing)
            If Not bValid Then
                bValid = (Me.ImageList.Images Is Nothing)
                If Not bValid Then
                    bValid = (Me.ImageList.Images.Count <= 0)
                    If Not bValid Then
                        ' The index is only tested for being non-negative, not against Count: a
                        ' list of three images with ImageIndex 5 still yields True.
                        bValid = (Me.ImageIndex <= -1)
                        If Not bValid Then
                            ' Reached only when ImageIndex is above -1, so this test is always
                            ' True and the False branch below it is not taken.
                            bValid = (Me.ImageIndex >= 0)
                            If bValid Then
                                bReturn = True
                            Else
                                bReturn = False
                            End If
                        Else
                            bReturn = False
                        End If
                    Else
                        bReturn = False
                    End If
                Else
                    bReturn = False
                End If
            Else
                bReturn = False
            End If
        End If

        Return bReturn

    End Function


    ''' <summary>
    ''' Writes nine Key:Value pairs, each ended by a semicolon, in the form ParseString2 reads. For
    ''' Tahoma 8.25 Regular in points the start is
    ''' "FontFamily:Tahoma;FontSize:8.25;FontStyle:Regular;GraphicsUnit:Point;".
    ''' </summary>
    Public Function BuildString() As String
        Dim sReturn As String
        sReturn = ""
        sReturn = (sReturn + ("FontFamily:" + (Me.Font.FontFamily.Name + ";")))
        ' Single.ToString uses the current culture, so the decimal separator written here depends
        ' on the machine's settings.
        sReturn = (sReturn + ("FontSize:" + (Me.Font.Size.ToString + ";")))
        ' A combined style is written as the enum's text, for example "Bold, Italic", which
        ' ParseString2 does not match to any single style.
        sReturn = (sReturn + ("FontStyle:" + (CType(Me.Font.Style, System.Drawing.FontStyle).ToString + ";")))
        sReturn = (sReturn + ("GraphicsUnit:" + (CType(Me.Font.Unit, System.Drawing.GraphicsUnit).ToString + ";")))
        ' Colours are written as OLE integers of the getter values, so the back and border entries
        ' carry the schema-derived colours, not the stored fields.
        sReturn = (sReturn + ("BackColor1:" + (ColorTranslator.ToOle(Me.BackColor1).ToString + ";")))
        sReturn = (sReturn + ("BackColor2:" + (ColorTranslator.ToOle(Me.BackColor2).ToString + ";")))
        sReturn = (sReturn + ("ForeColor:" + (ColorTranslator.ToOle(Me.ForeColor).ToString + ";")))
        sReturn = (sReturn + ("BorderColor:" + (ColorTranslator.ToOle(Me.BorderColor).ToString + ";")))
        ' The enum name is written, for example "Vertical", which ParseString2 matches
        ' case-insensitively.
        sReturn = (sReturn + ("GradientMode:" + (CType(Me.GradientMode, SuperLinearGradientMode).ToString + ";")))
        Return sReturn
    End Function

    Public Function ParseString(ByVal MyString As String) As String

        Return String.Empty

    End Function
	''' <summary>
	''' Splits on semicolons and applies each recognised Key:Value pair to a local; all locals are
	''' written to the fields only after the whole loop succeeds. It always returns MyString
	''' unchanged, and it assigns fields directly, so no PropertyChanged is raised.
	''' </summary>
	Public Function ParseString2(ByVal MyString As String) As String
        ' set default font properties
        Dim myFontFamily As String = "Tahoma"
        ' Keys missing from the string leave these defaults: family "Tahoma" and size 8 whatever
        ' the current font is, while style, unit, colours and gradient start from the current
        ' property values.
        Dim myFontSize As Single = 8
        Dim myFontStyle As Drawing.FontStyle = Me.Font.Style
        Dim myGraphicsUnit As Drawing.GraphicsUnit = Me.Font.Unit
        Dim myBackColor1 As Color = Me.BackColor1
        Dim myBackColor2 As Color = Me.BackColor2
        Dim myBorderColor As Color = Me.BorderColor
        Dim myForeColor As Color = Me.ForeColor
        Dim myGradientMode As SuperLinearGradientMode = Me.GradientMode
        Dim myNewFont As Font
        ' Split runs before the Try, so MyString must not be Nothing. An empty string splits into
        ' one empty segment, which the loop skips.
        Dim aryFont() As String = MyString.Split(New Char() {";"c})

        ' make sure we have data to parse
        If aryFont Is Nothing Then Return MyString
        ' On a non-Nothing string Split always returns at least one element, so parsing continues
        ' to the loop.
        If aryFont.Length <= 0 Then Return MyString

        Try
            For t As Integer = aryFont.GetLowerBound(0) To aryFont.GetUpperBound(0)
                ' Skips empty segments, such as the one after the final semicolon that BuildString
                ' writes.
                If aryFont(t) <> "" Then
                    ' Select Case True takes the first case whose Contains test holds, so each
                    ' segment updates at most one setting.
                    Select Case True
                        ' Contains matches the key anywhere in the segment, and Replace removes
                        ' every occurrence of it, leaving the value text.
                        Case aryFont(t).Contains("FontFamily:")
                            aryFont(t) = aryFont(t).Replace("FontFamily:", "")
                            aryFont(t) = aryFont(t).Replace(";", "")
                            If aryFont(t) <> "" Then
                                myFontFamily = aryFont(t)
                            End If

                        Case aryFont(t).Contains("FontSize:")
                            aryFont(t) = aryFont(t).Replace("FontSize:", "")
                            aryFont(t) = aryFont(t).Replace(";", "")
                            If aryFont(t) <> "" Then
                                ' CSng keeps the decimal size that BuildString writes. For
                                ' example, "8.25" stays 8.25. It parses with
                                ' the current culture, the same culture BuildString formats with.
                                myFontSize = CSng(aryFont(t))
                            End If

                        Case aryFont(t).Contains("FontStyle:")
                            aryFont(t) = aryFont(t).Replace("FontStyle:", "")
                            aryFont(t) = aryFont(t).Replace(";", "")
                            If aryFont(t) <> "" Then
                                ' Only the five single style names are matched, ignoring case; a
                                ' combined value such as "Bold, Italic" matches none and leaves
                                ' the style as it was.
                                Select Case aryFont(t).ToUpper
                                    Case Drawing.FontStyle.Bold.ToString.ToUpper
                                        myFontStyle = Drawing.FontStyle.Bold
                                    Case Drawing.FontStyle.Italic.ToString.ToUpper
                                        myFontStyle = Drawing.FontStyle.Italic
                                    Case Drawing.FontStyle.Regular.ToString.ToUpper
                                        myFontStyle = Drawing.FontStyle.Regular
                                    Case Drawing.FontStyle.Strikeout.ToString.ToUpper
                                        myFontStyle = Drawing.FontStyle.Strikeout
                                    Case Drawing.FontStyle.Underline.ToString.ToUpper
                                        myFontStyle = Drawing.FontStyle.Underline
                                End Select
                            End If

                        Case aryFont(t).Contains("GraphicsUnit:")
                            aryFont(t) = aryFont(t).Replace("GraphicsUnit:", "")
                            aryFont(t) = aryFont(t).Replace(";", "")
                            If aryFont(t) <> "" Then
                                ' Unit names are matched case-insensitively; an unrecognised name
                                ' keeps the current unit.
                                Select Case aryFont(t).ToUpper
                                    Case Drawing.GraphicsUnit.Display.ToString.ToUpper
                                        myGraphicsUnit = Drawing.GraphicsUnit.Display
                                    Case Drawing.GraphicsUnit.Document.ToString.ToUpper
                                        myGraphicsUnit = Drawing.GraphicsUnit.Document
                                    Case Drawing.GraphicsUnit.Inch.ToString.ToUpper
                                        myGraphicsUnit = Drawing.GraphicsUnit.Inch
                                    Case Drawing.GraphicsUnit.Millimeter.ToString.ToUpper
                                        myGraphicsUnit = Drawing.GraphicsUnit.Millimeter
                                    Case Drawing.GraphicsUnit.Pixel.ToString.ToUpper
                                        myGraphicsUnit = Drawing.GraphicsUnit.Pixel
                                    Case Drawing.GraphicsUnit.Point.ToString.ToUpper
                                        myGraphicsUnit = Drawing.GraphicsUnit.Point
                                    Case Drawing.GraphicsUnit.World.ToString.ToUpper
                                        myGraphicsUnit = Drawing.GraphicsUnit.World
                                End Select
                            End If

                        Case aryFont(t).Contains("BackColor1:")
                            aryFont(t) = aryFont(t).Replace("BackColor1:", "")
                            aryFont(t) = aryFont(t).Replace(";", "")
                            If aryFont(t) <> "" Then
                                ' XmlConvert.ToInt32 parses with invariant rules and throws on
                                ' non-numeric text; that exception goes to the Catch, so none of
                                ' the fields are assigned, the other colours and the font
                                ' included.
                                myBackColor1 = ColorTranslator.FromOle(System.Xml.XmlConvert.ToInt32(aryFont(t)))
                            End If

                        Case aryFont(t).Contains("BackColor2:")
                            aryFont(t) = aryFont(t).Replace("BackColor2:", "")
                            aryFont(t) = aryFont(t).Replace(";", "")
                            If aryFont(t) <> "" Then
                                myBackColor2 = ColorTranslator.FromOle(System.Xml.XmlConvert.ToInt32(aryFont(t)))
                            End If

                        Case aryFont(t).Contains("ForeColor:")
                            aryFont(t) = aryFont(t).Replace("ForeColor:", "")
                            aryFont(t) = aryFont(t).Replace(";", "")
                            If aryFont(t) <> "" Then
                                myForeColor = ColorTranslator.FromOle(System.Xml.XmlConvert.ToInt32(aryFont(t)))
                            End If

                        Case aryFont(t).Contains("BorderColor:")
                            aryFont(t) = aryFont(t).Replace("BorderColor:", "")
                            aryFont(t) = aryFont(t).Replace(";", "")
                            If aryFont(t) <> "" Then
                                myBorderColor = ColorTranslator.FromOle(System.Xml.XmlConvert.ToInt32(aryFont(t)))
                            End If

                        Case aryFont(t).Contains("GradientMode:")
                            aryFont(t) = aryFont(t).Replace("GradientMode:", "")
                            aryFont(t) = aryFont(t).Replace(";", "")
                            If aryFont(t) <> "" Then
                                ' Matches the five listed gradient names ignoring case; any other
                                ' text keeps the current mode.
                                Select Case aryFont(t).ToUpper
                                    Case SuperLinearGradientMode.BackwardDiagonal.ToString.ToUpper
                                        myGradientMode = SuperLinearGradientMode.BackwardDiagonal
                                    Case SuperLinearGradientMode.ForwardDiagonal.ToString.ToUpper
                                        myGradientMode = SuperLinearGradientMode.ForwardDiagonal
                                    Case SuperLinearGradientMode.Horizontal.ToString.ToUpper
                                        myGradientMode = SuperLinearGradientMode.Horizontal
                                    Case SuperLinearGradientMode.None.ToString.ToUpper
                                        myGradientMode = SuperLinearGradientMode.None
                                    Case SuperLinearGradientMode.Vertical.ToString.ToUpper
                                        myGradientMode = SuperLinearGradientMode.Vertical
                                End Select
                            End If

                    End Select
                End If
            Next

            ' build the control's font object
            myNewFont = New Font(myFontFamily, myFontSize, myFontStyle, myGraphicsUnit)
            ' transfer the font object to the control's property
            mvarFont = myNewFont
            ' Reached only if the Font constructor and every conversion above succeeded; an
            ' exception anywhere skips all of these assignments, so the node keeps its old
            ' settings entirely.
            mvarBackColour1 = myBackColor1
            mvarBackColour2 = myBackColor2
            mvarForeColor = myForeColor
            mvarBorderColor = myBorderColor
            mvarGradientMode = myGradientMode
		Catch ex As Exception
		End Try

        ' The input is returned as it was, whether parsing succeeded, failed or matched no keys.
        Return MyString
    End Function
#End Region

#End Region

End Class
