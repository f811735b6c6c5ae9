' Holds one chart color scheme: a name, a background color, a plot-area color, fifty numbered
' data-point colors, and flags for default and user-defined schemes. The parameterless constructor
' fills every color with a fixed OLE color value. The XmlNode constructor runs that constructor
' first and then overlays whatever the node supplies, so an element that is missing, empty or
' unparsable keeps its preset. InitialiseDocument finds child elements by name and turns their
' integer text into colors through GetColor. IsValid reports whether that pass reached its end
' without an exception, and Clone builds a fresh instance and copies the colors across.
Imports Microsoft.VisualBasic
Imports System

Imports Cydalio.Common
Imports Cydalio.OlapServer
Imports Cydalio.OlapServer.Adomd
Imports System.Drawing

Imports System.Xml
Imports Cydalio.ReportingServices

Public Class SolutionGraphColorSchema

    ''' <summary>
    ''' Name of the scheme. It starts as an empty string, InitialiseDocument replaces it only when
    ''' the Name element has non-empty text, and Clone does not carry it over, so a clone's name is
    ''' empty.
    ''' </summary>
    Private mvarName As String
    ''' <summary>
    ''' Set to False by the constructor. After that only the IsUserDefined setter changes it,
    ''' because neither InitialiseDocument nor Clone touches it.
    ''' </summary>
    Private mvarIsUserDefined As Boolean
    ''' <summary>
    ''' Background color. The constructor presets it, the BGColor element or Clone can overwrite it,
    ''' and it is reached only through the BGColor property.
    ''' </summary>
    Private mvarBGColor As Color
    ''' <summary>
    ''' Plot-area color, handled the same way as the background: constructor preset, optional XML
    ''' override, copied by Clone.
    ''' </summary>
    Private mvarPlotAreaColor As Color
    ''' <summary>
    ''' Set to False by the constructor and replaced by the IsDefault element when that element is
    ''' present. Clone leaves the copy's flag at False whatever this instance holds.
    ''' </summary>
    Private mvarIsDefault As Boolean
    ''' <summary>
    ''' Only InitialiseDocument sets this to True, as its last step. An instance made by the
    ''' parameterless constructor or by Clone therefore reports False, as does one whose XML load
    ''' returned early or threw.
    ''' </summary>
    Private mvarIsValid As Boolean

    ''' <summary>
    ''' Fifty data-point colors kept as separate fields rather than an array. Adding or removing a
    ''' slot means changing the field, its ColorN property, the constructor preset, the Clone copy
    ''' and the matching XML block in InitialiseDocument together.
    ''' </summary>
    Private mvarDataPoint1Color As Color
    Private mvarDataPoint2Color As Color
    Private mvarDataPoint3Color As Color
    Private mvarDataPoint4Color As Color
    Private mvarDataPoint5Color As Color
    Private mvarDataPoint6Color As Color
    Private mvarDataPoint7Color As Color
    Private mvarDataPoint8Color As Color
    Private mvarDataPoint9Color As Color
    Private mvarDataPoint10Color As Color
    Private mvarDataPoint11Color As Color
    Private mvarDataPoint12Color As Color
    Private mvarDataPoint13Color As Color
    Private mvarDataPoint14Color As Color
    Private mvarDataPoint15Color As Color
    Private mvarDataPoint16Color As Color
    Private mvarDataPoint17Color As Color
    Private mvarDataPoint18Color As Color
    Private mvarDataPoint19Color As Color
    Private mvarDataPoint20Color As Color
    Private mvarDataPoint21Color As Color
    Private mvarDataPoint22Color As Color
    Private mvarDataPoint23Color As Color
    Private mvarDataPoint24Color As Color
    Private mvarDataPoint25Color As Color
    Private mvarDataPoint26Color As Color
    Private mvarDataPoint27Color As Color
    Private mvarDataPoint28Color As Color
    Private mvarDataPoint29Color As Color
    Private mvarDataPoint30Color As Color
    Private mvarDataPoint31Color As Color
    Private mvarDataPoint32Color As Color
    Private mvarDataPoint33Color As Color
    Private mvarDataPoint34Color As Color
    Private mvarDataPoint35Color As Color
    Private mvarDataPoint36Color As Color
    Private mvarDataPoint37Color As Color
    Private mvarDataPoint38Color As Color
    Private mvarDataPoint39Color As Color
    Private mvarDataPoint40Color As Color
    Private mvarDataPoint41Color As Color
    Private mvarDataPoint42Color As Color
    Private mvarDataPoint43Color As Color
    Private mvarDataPoint44Color As Color
    Private mvarDataPoint45Color As Color
    Private mvarDataPoint46Color As Color
    Private mvarDataPoint47Color As Color
    Private mvarDataPoint48Color As Color
    Private mvarDataPoint49Color As Color
    Private mvarDataPoint50Color As Color

    ''' <summary>
    ''' Each property from Color1 to Color50 passes straight through to its mvarDataPointNColor
    ''' field with no validation. Any Color, including Color.Empty, can be stored through the
    ''' setter, even though InitialiseDocument never stores Color.Empty.
    ''' </summary>
    Public Property Color1 As Color
        Get
            Return mvarDataPoint1Color
        End Get
        Set(value As Color)
            mvarDataPoint1Color = value
        End Set
    End Property

    Public Property Color2 As Color
        Get
            Return mvarDataPoint2Color
        End Get
        Set(value As Color)
            mvarDataPoint2Color = value
        End Set
    End Property

    Public Property Color3 As Color
        Get
            Return mvarDataPoint3Color
        End Get
        Set(value As Color)
            mvarDataPoint3Color = value
        End Set
    End Property

    Public Property Color4 As Color
        Get
            Return mvarDataPoint4Color
        End Get
        Set(value As Color)
            mvarDataPoint4Color = value
        End Set
    End Property

    Public Property Color5 As Color
        Get
            Return mvarDataPoint5Color
        End Get
        Set(value As Color)
            mvarDataPoint5Color = value
        End Set
    End Property

    Public Property Color6 As Color
        Get
            Return mvarDataPoint6Color
        End Get
        Set(value As Color)
            mvarDataPoint6Color = value
        End Set
    End Property

    Public Property Color7 As Color
        Get
            Return mvarDataPoint7Color
        End Get
        Set(value As Color)
            mvarDataPoint7Color = value
        End Set
    End Property

    Public Property Color8 As Color
        Get
            Return mvarDataPoint8Color
        End Get
        Set(value As Color)
            mvarDataPoint8Color = value
        End Set
    End Property

    Public Property Color9 As Color
        Get
            Return mvarDataPoint9Color
        End Get
        Set(value As Color)
            mvarDataPoint9Color = value
        End Set
    End Property

    Public Property Color10 As Color
        Get
            Return mvarDataPoint10Color
        End Get
        Set(value As Color)
            mvarDataPoint10Color = value
        End Set
    End Property

    Public Property Color11 As Color
        Get
            Return mvarDataPoint11Color
        End Get
        Set(value As Color)
            mvarDataPoint11Color = value
        End Set
    End Property


    Public Property Color12 As Color
        Get
            Return mvarDataPoint12Color
        End Get
        Set(value As Color)
            mvarDataPoint12Color = value
        End Set
    End Property

    Public Property Color13 As Color
        Get
            Return mvarDataPoint13Color
        End Get
        Set(value As Color)
            mvarDataPoint13Color = value
        End Set
    End Property

    Public Property Color14 As Color
        Get
            Return mvarDataPoint14Color
        End Get
        Set(value As Color)
            mvarDataPoint14Color = value
        End Set
    End Property

    Public Property Color15 As Color
        Get
            Return mvarDataPoint15Color
        End Get
        Set(value As Color)
            mvarDataPoint15Color = value
        End Set
    End Property

    Public Property Color16 As Color
        Get
            Return mvarDataPoint16Color
        End Get
        Set(value As Color)
            mvarDataPoint16Color = value
        End Set
    End Property


    Public Property Color17 As Color
        Get
            Return mvarDataPoint17Color
        End Get
        Set(value As Color)
            mvarDataPoint17Color = value
        End Set
    End Property

    Public Property Color18 As Color
        Get
            Return mvarDataPoint18Color
        End Get
        Set(value As Color)
            mvarDataPoint18Color = value
        End Set
    End Property

    Public Property Color19 As Color
        Get
            Return mvarDataPoint19Color
        End Get
        Set(value As Color)
            mvarDataPoint19Color = value
        End Set
    End Property

    Public Property Color20 As Color
        Get
            Return mvarDataPoint20Color
        End Get
        Set(value As Color)
            mvarDataPoint20Color = value
        End Set
    End Property


    Public Property Color21 As Color
        Get
            Return mvarDataPoint21Color
        End Get
        Set(value As Color)
            mvarDataPoint21Color = value
        End Set
    End Property

    Public Property Color22 As Color
        Get
            Return mvarDataPoint22Color
        End Get
        Set(value As Color)
            mvarDataPoint22Color = value
        End Set
    End Property

    Public Property Color23 As Color
        Get
            Return mvarDataPoint23Color
        End Get
        Set(value As Color)
            mvarDataPoint23Color = value
        End Set
    End Property

    Public Property Color24 As Color
        Get
            Return mvarDataPoint24Color
        End Get
        Set(value As Color)
            mvarDataPoint24Color = value
        End Set
    End Property

    Public Property Color25 As Color
        Get
            Return mvarDataPoint25Color
        End Get
        Set(value As Color)
            mvarDataPoint25Color = value
        End Set
    End Property

    Public Property Color26 As Color
        Get
            Return mvarDataPoint26Color
        End Get
        Set(value As Color)
            mvarDataPoint26Color = value
        End Set
    End Property

    Public Property Color27 As Color
        Get
            Return mvarDataPoint27Color
        End Get
        Set(value As Color)
            mvarDataPoint27Color = value
        End Set
    End Property


    Public Property Color28 As Color
        Get
            Return mvarDataPoint28Color
        End Get
        Set(value As Color)
            mvarDataPoint28Color = value
        End Set
    End Property

    Public Property Color29 As Color
        Get
            Return mvarDataPoint29Color
        End Get
        Set(value As Color)
            mvarDataPoint29Color = value
        End Set
    End Property

    Public Property Color30 As Color
        Get
            Return mvarDataPoint30Color
        End Get
        Set(value As Color)
            mvarDataPoint30Color = value
        End Set
    End Property


    Public Property Color31 As Color
        Get
            Return mvarDataPoint31Color
        End Get
        Set(value As Color)
            mvarDataPoint31Color = value
        End Set
    End Property

    Public Property Color32 As Color
        Get
            Return mvarDataPoint32Color
        End Get
        Set(value As Color)
            mvarDataPoint32Color = value
        End Set
    End Property

    Public Property Color33 As Color
        Get
            Return mvarDataPoint33Color
        End Get
        Set(value As Color)
            mvarDataPoint33Color = value
        End Set
    End Property

    Public Property Color34 As Color
        Get
            Return mvarDataPoint34Color
        End Get
        Set(value As Color)
            mvarDataPoint34Color = value
        End Set
    End Property

    Public Property Color35 As Color
        Get
            Return mvarDataPoint35Color
        End Get
        Set(value As Color)
            mvarDataPoint35Color = value
        End Set
    End Property


    Public Property Color36 As Color
        Get
            Return mvarDataPoint36Color
        End Get
        Set(value As Color)
            mvarDataPoint36Color = value
        End Set
    End Property

    Public Property Color37 As Color
        Get
            Return mvarDataPoint37Color
        End Get
        Set(value As Color)
            mvarDataPoint37Color = value
        End Set
    End Property

    Public Property Color38 As Color
        Get
            Return mvarDataPoint38Color
        End Get
        Set(value As Color)
            mvarDataPoint38Color = value
        End Set
    End Property

    Public Property Color39 As Color
        Get
            Return mvarDataPoint39Color
        End Get
        Set(value As Color)
            mvarDataPoint39Color = value
        End Set
    End Property

    Public Property Color40 As Color
        Get
            Return mvarDataPoint40Color
        End Get
        Set(value As Color)
            mvarDataPoint40Color = value
        End Set
    End Property

    Public Property Color41 As Color
        Get
            Return mvarDataPoint41Color
        End Get
        Set(value As Color)
            mvarDataPoint41Color = value
        End Set
    End Property

    Public Property Color42 As Color
        Get
            Return mvarDataPoint42Color
        End Get
        Set(value As Color)
            mvarDataPoint42Color = value
        End Set
    End Property

    Public Property Color43 As Color
        Get
            Return mvarDataPoint43Color
        End Get
        Set(value As Color)
            mvarDataPoint43Color = value
        End Set
    End Property


    Public Property Color44 As Color
        Get
            Return mvarDataPoint44Color
        End Get
        Set(value As Color)
            mvarDataPoint44Color = value
        End Set
    End Property

    Public Property Color45 As Color
        Get
            Return mvarDataPoint45Color
        End Get
        Set(value As Color)
            mvarDataPoint45Color = value
        End Set
    End Property

    Public Property Color46 As Color
        Get
            Return mvarDataPoint46Color
        End Get
        Set(value As Color)
            mvarDataPoint46Color = value
        End Set
    End Property

    Public Property Color47 As Color
        Get
            Return mvarDataPoint47Color
        End Get
        Set(value As Color)
            mvarDataPoint47Color = value
        End Set
    End Property

    Public Property Color48 As Color
        Get
            Return mvarDataPoint48Color
        End Get
        Set(value As Color)
            mvarDataPoint48Color = value
        End Set
    End Property

    Public Property Color49 As Color
        Get
            Return mvarDataPoint49Color
        End Get
        Set(value As Color)
            mvarDataPoint49Color = value
        End Set
    End Property


    ''' <summary>
    ''' Color50 is the last slot. The numbering of the properties, the fields and the XML element
    ''' names Color1 to Color50 must stay aligned, because InitialiseDocument looks elements up by
    ''' these exact names.
    ''' </summary>
    Public Property Color50 As Color
        Get
            Return mvarDataPoint50Color
        End Get
        Set(value As Color)
            mvarDataPoint50Color = value
        End Set
    End Property



    ''' <summary>
    ''' The setter accepts Nothing. Only the XML path guards against empty text before replacing the
    ''' value.
    ''' </summary>
    Public Property Name As String
        Get
            Return mvarName
        End Get
        Set(value As String)
            mvarName = value
        End Set
    End Property


    ''' <summary>
    ''' InitialiseDocument writes the BGColor element through this setter rather than the field. A
    ''' value that fails to parse leaves the constructor preset in place.
    ''' </summary>
    Public Property BGColor As Color
        Get
            Return mvarBGColor
        End Get
        Set(value As Color)
            mvarBGColor = value
        End Set
    End Property

    ''' <summary>
    ''' Read from the PlotAreaColor element in the same way as BGColor. The element name must match
    ''' exactly, case included, because XML names are case-sensitive.
    ''' </summary>
    Public Property PlotAreaColor As Color
        Get
            Return mvarPlotAreaColor
        End Get
        Set(value As Color)
            mvarPlotAreaColor = value
        End Set
    End Property


    ''' <summary>
    ''' No XML element feeds this flag, so callers must set it themselves after loading if they need
    ''' it.
    ''' </summary>
    Public Property IsUserDefined As Boolean
        Get
            Return mvarIsUserDefined
        End Get
        Set(value As Boolean)
            mvarIsUserDefined = value
        End Set
    End Property


    ''' <summary>
    ''' Loaded from the IsDefault element through XmlConvert.ToBoolean, so the element text must be
    ''' true, false, 1 or 0.
    ''' </summary>
    Public Property IsDefault As Boolean
        Get
            Return mvarIsDefault
        End Get
        Set(value As Boolean)
            mvarIsDefault = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only, so callers cannot mark a schema valid. It reflects only whether the XmlNode
    ''' constructor's load ran to completion.
    ''' </summary>
    Public ReadOnly Property IsValid As Boolean
        Get
            Return mvarIsValid
        End Get
    End Property

    ''' <summary>
    ''' Sets up the complete default scheme so that every other path starts from known values: the
    ''' XML constructor overlays onto these presets, and Clone overwrites them.
    ''' </summary>
    Public Sub New()
        ' Name starts as a string instance rather than Nothing, so callers reading Name on a fresh
        ' or unnamed schema can use the result without a null check.
        mvarName = String.Empty
        mvarIsUserDefined = False
        mvarIsDefault = False

        ' ColorTranslator.FromOle turns an OLE color integer into a System.Drawing.Color, and the
        ' background and plot area share the same preset value. The setters are used instead of
        ' the fields, which has the same effect here because they do nothing but assign.
        Me.BGColor = ColorTranslator.FromOle(16777215)
        Me.PlotAreaColor = ColorTranslator.FromOle(16777215)

        ' Data-point presets, one fixed OLE integer per slot from Color1 through Color50. A slot
        ' keeps this value when the loaded XML lacks its element or its text cannot be parsed.
        Me.Color1 = ColorTranslator.FromOle(128)
        Me.Color2 = ColorTranslator.FromOle(166)
        Me.Color3 = ColorTranslator.FromOle(242)
        Me.Color4 = ColorTranslator.FromOle(8947967)
        Me.Color5 = ColorTranslator.FromOle(16751615)
        Me.Color6 = ColorTranslator.FromOle(16734719)
        Me.Color7 = ColorTranslator.FromOle(13959381)
        Me.Color8 = ColorTranslator.FromOle(10420383)
        Me.Color9 = ColorTranslator.FromOle(3037952)
        Me.Color10 = ColorTranslator.FromOle(5283584)
        Me.Color11 = ColorTranslator.FromOle(8716041)
        Me.Color12 = ColorTranslator.FromOle(13303701)
        Me.Color13 = ColorTranslator.FromOle(11206655)
        Me.Color14 = ColorTranslator.FromOle(6488063)
        Me.Color15 = ColorTranslator.FromOle(56797)
        Me.Color16 = ColorTranslator.FromOle(35980)
        Me.Color17 = ColorTranslator.FromOle(17028)
        Me.Color18 = ColorTranslator.FromOle(28895)
        Me.Color19 = ColorTranslator.FromOle(3381759)
        Me.Color20 = ColorTranslator.FromOle(10801663)
        Me.Color21 = ColorTranslator.FromOle(12058551)
        Me.Color22 = ColorTranslator.FromOle(5898073)
        Me.Color23 = ColorTranslator.FromOle(50176)
        Me.Color24 = ColorTranslator.FromOle(32000)
        Me.Color25 = ColorTranslator.FromOle(4671267)
        Me.Color26 = ColorTranslator.FromOle(8421440)
        Me.Color27 = ColorTranslator.FromOle(12303223)
        Me.Color28 = ColorTranslator.FromOle(14277043)
        Me.Color29 = ColorTranslator.FromOle(13816530)
        Me.Color30 = ColorTranslator.FromOle(11579568)
        Me.Color31 = ColorTranslator.FromOle(8224125)
        Me.Color32 = ColorTranslator.FromOle(4868682)
        Me.Color33 = ColorTranslator.FromOle(2576464)
        Me.Color34 = ColorTranslator.FromOle(4227200)
        Me.Color35 = ColorTranslator.FromOle(5548457)
        Me.Color36 = ColorTranslator.FromOle(9554120)
        Me.Color37 = ColorTranslator.FromOle(9934847)
        Me.Color38 = ColorTranslator.FromOle(5329407)
        Me.Color39 = ColorTranslator.FromOle(855551)
        Me.Color40 = ColorTranslator.FromOle(159)
        Me.Color41 = ColorTranslator.FromOle(1)
        Me.Color42 = ColorTranslator.FromOle(3355443)
        Me.Color43 = ColorTranslator.FromOle(7237230)
        Me.Color44 = ColorTranslator.FromOle(11382189)
        Me.Color45 = ColorTranslator.FromOle(12713860)
        Me.Color46 = ColorTranslator.FromOle(16776960)
        Me.Color47 = ColorTranslator.FromOle(11776768)
        Me.Color48 = ColorTranslator.FromOle(8684544)
        Me.Color49 = ColorTranslator.FromOle(52942)
        Me.Color50 = ColorTranslator.FromOle(6029311)
    End Sub

    ''' <summary>
    ''' Builds a schema from a saved XML element. The node is expected to be named like this class
    ''' and to hold child elements such as Name, BGColor, PlotAreaColor, IsDefault and Color1 to
    ''' Color50.
    ''' </summary>
    Public Sub New(MyNode As XmlNode)
        ' Runs the parameterless constructor first so every field already holds its preset.
        ' InitialiseDocument only overwrites what it finds, so without this call a missing element
        ' would leave its color at the default value of the Color structure.
        Me.New()
        ' Any problem with the node ends loading silently instead of throwing. Check IsValid
        ' afterwards to tell a full load from a partial or skipped one.
        Me.InitialiseDocument(MyNode)
    End Sub

    ''' <summary>
    ''' Returns a new instance carrying this one's background, plot-area and fifty data-point
    ''' colors. Name, IsDefault, IsUserDefined and IsValid are not copied, so the clone has an empty
    ''' name, both flags False and IsValid False.
    ''' </summary>
    Public Function Clone() As SolutionGraphColorSchema
        ' Because it starts from the parameterless constructor, the clone first receives the
        ' presets, which the assignments below then replace.
        Dim MySchema As SolutionGraphColorSchema = New SolutionGraphColorSchema()

        ' Color is a structure, so each assignment copies the value, and later changes to either
        ' object do not affect the other.
        MySchema.BGColor = Me.BGColor
        MySchema.PlotAreaColor = Me.PlotAreaColor

        MySchema.Color1 = Me.Color1
        MySchema.Color2 = Me.Color2
        MySchema.Color3 = Me.Color3
        MySchema.Color4 = Me.Color4
        MySchema.Color5 = Me.Color5
        MySchema.Color6 = Me.Color6
        MySchema.Color7 = Me.Color7
        MySchema.Color8 = Me.Color8
        MySchema.Color9 = Me.Color9
        MySchema.Color10 = Me.Color10
        MySchema.Color11 = Me.Color11
        MySchema.Color12 = Me.Color12
        MySchema.Color13 = Me.Color13
        MySchema.Color14 = Me.Color14
        MySchema.Color15 = Me.Color15
        MySchema.Color16 = Me.Color16
        MySchema.Color17 = Me.Color17
        MySchema.Color18 = Me.Color18
        MySchema.Color19 = Me.Color19
        MySchema.Color20 = Me.Color20
        MySchema.Color21 = Me.Color21
        MySchema.Color22 = Me.Color22
        MySchema.Color23 = Me.Color23
        MySchema.Color24 = Me.Color24
        MySchema.Color25 = Me.Color25
        MySchema.Color26 = Me.Color26
        MySchema.Color27 = Me.Color27
        MySchema.Color28 = Me.Color28
        MySchema.Color29 = Me.Color29
        MySchema.Color30 = Me.Color30
        MySchema.Color31 = Me.Color31
        MySchema.Color32 = Me.Color32
        MySchema.Color33 = Me.Color33
        MySchema.Color34 = Me.Color34
        MySchema.Color35 = Me.Color35
        MySchema.Color36 = Me.Color36
        MySchema.Color37 = Me.Color37
        MySchema.Color38 = Me.Color38
        MySchema.Color39 = Me.Color39
        MySchema.Color40 = Me.Color40
        MySchema.Color41 = Me.Color41
        MySchema.Color42 = Me.Color42
        MySchema.Color43 = Me.Color43
        MySchema.Color44 = Me.Color44
        MySchema.Color45 = Me.Color45
        MySchema.Color46 = Me.Color46
        MySchema.Color47 = Me.Color47
        MySchema.Color48 = Me.Color48
        MySchema.Color49 = Me.Color49
        MySchema.Color50 = Me.Color50

        Return MySchema
    End Function

    ''' <summary>
    ''' Overlays values from MyRootNode onto the current fields in a fixed order: Name, BGColor,
    ''' PlotAreaColor, IsDefault, then Color1 to Color50. Each value is applied as soon as it is
    ''' read, so an exception part-way leaves earlier values loaded, later ones at their current
    ''' values, and IsValid False.
    ''' </summary>
    Private Sub InitialiseDocument(MyRootNode As XmlNode)
        ' Cleared first so that every early return and every caught exception leaves the schema
        ' marked invalid.
        mvarIsValid = False
        ' The whole load sits in one Try whose Catch is empty, so no exception from node access or
        ' from XmlConvert reaches the caller.
        Try
            ' A Nothing node returns before anything is read, and the schema keeps all its
            ' presets.
            If MyRootNode Is Nothing Then Return

            ' A node with no child nodes has nothing to read, so loading stops here with IsValid
            ' False while the presets stay intact.
            If MyRootNode.ChildNodes Is Nothing Then
                Return
            ElseIf MyRootNode.ChildNodes.Count <= 0 Then
                Return
            End If

            ' The node's own name must equal the class name exactly, for example an element named
            ' SolutionGraphColorSchema. Any other element name, including one that differs only in
            ' case, is rejected before any value is taken from it.
            If Not MyRootNode.Name.Equals(GetType(SolutionGraphColorSchema).Name) Then Return

            ' Reused for every lookup below. Each lookup replaces it, so no state carries from one
            ' element to the next.
            Dim MyChildNode As XmlElement = Nothing
            ' Holds the parsed color between the GetColor call and the Color.Empty check.
            Dim MyColor As Color

            ' The node indexer returns the first child element with that name, or Nothing when
            ' there is none, and the following check handles that case.
            MyChildNode = CType(MyRootNode("Name"), XmlElement)
            If MyChildNode IsNot Nothing Then
                ' Missing or empty text keeps whatever name the constructor set.
                If Not String.IsNullOrEmpty(MyChildNode.InnerText) Then
                    mvarName = CStr(MyChildNode.InnerText)
                End If
            End If

            'BGColor
            MyChildNode = CType(MyRootNode("BGColor"), XmlElement)
            ' BGColor text is parsed as a whole number and converted with FromOle. For example,
            ' text 100 becomes FromOle(100), while text abc makes GetColor return Color.Empty.
            If MyChildNode IsNot Nothing Then
                If Not String.IsNullOrEmpty(MyChildNode.InnerText) Then
                    MyColor = Me.GetColor(MyChildNode.InnerText)
                    ' The Color.Empty comparison is how a failed parse is told apart from a real
                    ' color, so an unparsable value leaves the preset instead of blanking the
                    ' background.
                    If Not MyColor.Equals(Color.Empty) Then Me.BGColor = MyColor
                End If
            End If

            'PlotAreaColor
            MyChildNode = CType(MyRootNode("PlotAreaColor"), XmlElement)
            ' Same sequence as BGColor: a missing element, empty text or unparsable text each
            ' leave PlotAreaColor at its current value.
            If MyChildNode IsNot Nothing Then
                If Not String.IsNullOrEmpty(MyChildNode.InnerText) Then
                    MyColor = Me.GetColor(MyChildNode.InnerText)
                    If Not MyColor.Equals(Color.Empty) Then Me.PlotAreaColor = MyColor
                End If
            End If

            'IsDefault
            MyChildNode = CType(MyRootNode("IsDefault"), XmlElement)
            ' IsDefault is read before any data-point color, and the order matters because its
            ' conversion can throw.
            If MyChildNode IsNot Nothing Then
                If Not String.IsNullOrEmpty(MyChildNode.InnerText) Then
                    ' XmlConvert.ToBoolean throws on text such as yes. The Catch then ends the
                    ' load here, so Color1 to Color50 stay at their presets and IsValid stays
                    ' False, whereas an unparsable color skips only its own slot.
                    Me.IsDefault = XmlConvert.ToBoolean(MyChildNode.InnerText)
                End If
            End If

            'Color1
            MyChildNode = CType(MyRootNode("Color1"), XmlElement)
            ' Every ColorN block from here to Color50 applies the same three guards: the element
            ' must exist, its text must be non-empty, and the parsed value must not be
            ' Color.Empty.
            If MyChildNode IsNot Nothing Then
                If Not String.IsNullOrEmpty(MyChildNode.InnerText) Then
                    ' GetColor swallows its own conversion errors, so a bad color value never
                    ' reaches the outer Catch and never stops the remaining slots from loading.
                    MyColor = Me.GetColor(MyChildNode.InnerText)
                    ' For example, Color1 text 42 sets Color1 to FromOle(42). Text 4.2 fails
                    ' integer conversion, so GetColor returns Color.Empty and Color1 keeps its
                    ' preset.
                    If Not MyColor.Equals(Color.Empty) Then Me.Color1 = MyColor
                End If
            End If

            'Color2
            MyChildNode = CType(MyRootNode("Color2"), XmlElement)
            ' Elements need not appear in any order, since each slot is found by name rather than
            ' by position, and child elements with names not looked up here are ignored.
            If MyChildNode IsNot Nothing Then
                If Not String.IsNullOrEmpty(MyChildNode.InnerText) Then
                    MyColor = Me.GetColor(MyChildNode.InnerText)
                    If Not MyColor.Equals(Color.Empty) Then Me.Color2 = MyColor
                End If
            End If

            'Color3
            MyChildNode = CType(MyRootNode("Color3"), XmlElement)
            If MyChildNode IsNot Nothing Then
                If Not String.IsNullOrEmpty(MyChildNode.InnerText) Then
                    MyColor = Me.GetColor(MyChildNode.InnerText)
                    If Not MyColor.Equals(Color.Empty) Then Me.Color3 = MyColor
                End If
            End If

            'Color4
            MyChildNode = CType(MyRootNode("Color4"), XmlElement)
            If MyChildNode IsNot Nothing Then
                If Not String.IsNullOrEmpty(MyChildNode.InnerText) Then
                    MyColor = Me.GetColor(MyChildNode.InnerText)
                    If Not MyColor.Equals(Color.Empty) Then Me.Color4 = MyColor
                End If
            End If

            'Color5
            MyChildNode = CType(MyRootNode("Color5"), XmlElement)
            If MyChildNode IsNot Nothing Then
                If Not String.IsNullOrEmpty(MyChildNode.InnerText) Then
                    MyColor = Me.GetColor(MyChildNode.InnerText)
                    If Not MyColor.Equals(Color.Empty) Then Me.Color5 = MyColor
                End If
            End If

            'Color6
            MyChildNode = CType(MyRootNode("Color6"), XmlElement)
            If MyChildNode IsNot Nothing Then
                If Not String.IsNullOrEmpty(MyChildNode.InnerText) Then
                    MyColor = Me.GetColor(MyChildNode.InnerText)
                    If Not MyColor.Equals(Color.Empty) Then Me.Color6 = MyColor
                End If
            End If

            'Color7
            MyChildNode = CType(MyRootNode("Color7"), XmlElement)
            If MyChildNode IsNot Nothing Then
                If Not String.IsNullOrEmpty(MyChildNode.InnerText) Then
                    MyColor = Me.GetColor(MyChildNode.InnerText)
                    If Not MyColor.Equals(Color.Empty) Then Me.Color7 = MyColor
                End If
            End If

            'Color8
            MyChildNode = CType(MyRootNode("Color8"), XmlElement)
            If MyChildNode IsNot Nothing Then
                If Not String.IsNullOrEmpty(MyChildNode.InnerText) Then
                    MyColor = Me.GetColor(MyChildNode.InnerText)
                    If Not MyColor.Equals(Color.Empty) Then Me.Color8 = MyColor
                End If
            End If

            'Color9
            MyChildNode = CType(MyRootNode("Color9"), XmlElement)
            If MyChildNode IsNot Nothing Then
                If Not String.IsNullOrEmpty(MyChildNode.InnerText) Then
                    MyColor = Me.GetColor(MyChildNode.InnerText)
                    If Not MyColor.Equals(Color.Empty) Then Me.Color9 = MyColor
                End If
            End If

            'Color10
            MyChildNode = CType(MyRootNode("Color10"), XmlElement)
            If MyChildNode IsNot Nothing Then
                If Not String.IsNullOrEmpty(MyChildNode.InnerText) Then
                    MyColor = Me.GetColor(MyChildNode.InnerText)
                    If Not MyColor.Equals(Color.Empty) Then Me.Color10 = MyColor
                End If
            End If

            'Color11
            MyChildNode = CType(MyRootNode("Color11"), XmlElement)
            If MyChildNode IsNot Nothing Then
                If Not String.IsNullOrEmpty(MyChildNode.InnerText) Then
                    MyColor = Me.GetColor(MyChildNode.InnerText)
                    If Not MyColor.Equals(Color.Empty) Then Me.Color11 = MyColor
                End If
            End If

            'Color12
            MyChildNode = CType(MyRootNode("Color12"), XmlElement)
            If MyChildNode IsNot Nothing Then
                If Not String.IsNullOrEmpty(MyChildNode.InnerText) Then
                    MyColor = Me.GetColor(MyChildNode.InnerText)
                    If Not MyColor.Equals(Color.Empty) Then Me.Color12 = MyColor
                End If
            End If

            'Color13
            MyChildNode = CType(MyRootNode("Color13"), XmlElement)
            If MyChildNode IsNot Nothing Then
                If Not String.IsNullOrEmpty(MyChildNode.InnerText) Then
                    MyColor = Me.GetColor(MyChildNode.InnerText)
                    If Not MyColor.Equals(Color.Empty) Then Me.Color13 = MyColor
                End If
            End If

            'Color14
            MyChildNode = CType(MyRootNode("Color14"), XmlElement)
            If MyChildNode IsNot Nothing Then
                If Not String.IsNullOrEmpty(MyChildNode.InnerText) Then
                    MyColor = Me.GetColor(MyChildNode.InnerText)
                    If Not MyColor.Equals(Color.Empty) Then Me.Color14 = MyColor
                End If
            End If

            'Color15
            MyChildNode = CType(MyRootNode("Color15"), XmlElement)
            If MyChildNode IsNot Nothing Then
                If Not String.IsNullOrEmpty(MyChildNode.InnerText) Then
                    MyColor = Me.GetColor(MyChildNode.InnerText)
                    If Not MyColor.Equals(Color.Empty) Then Me.Color15 = MyColor
                End If
            End If

            'Color16
            MyChildNode = CType(MyRootNode("Color16"), XmlElement)
            If MyChildNode IsNot Nothing Then
                If Not String.IsNullOrEmpty(MyChildNode.InnerText) Then
                    MyColor = Me.GetColor(MyChildNode.InnerText)
                    If Not MyColor.Equals(Color.Empty) Then Me.Color16 = MyColor
                End If
            End If


            'Color17
            MyChildNode = CType(MyRootNode("Color17"), XmlElement)
            ' Repeated elements with the same name are not an error: the indexer picks the first
            ' one in document order and ignores later ones.
            If MyChildNode IsNot Nothing Then
                If Not String.IsNullOrEmpty(MyChildNode.InnerText) Then
                    MyColor = Me.GetColor(MyChildNode.InnerText)
                    If Not MyColor.Equals(Color.Empty) Then Me.Color17 = MyColor
                End If
            End If

            'Color18
            MyChildNode = CType(MyRootNode("Color18"), XmlElement)
            If MyChildNode IsNot Nothing Then
                If Not String.IsNullOrEmpty(MyChildNode.InnerText) Then
                    MyColor = Me.GetColor(MyChildNode.InnerText)
                    If Not MyColor.Equals(Color.Empty) Then Me.Color18 = MyColor
                End If
            End If

            'Color19
            MyChildNode = CType(MyRootNode("Color19"), XmlElement)
            If MyChildNode IsNot Nothing Then
                If Not String.IsNullOrEmpty(MyChildNode.InnerText) Then
                    MyColor = Me.GetColor(MyChildNode.InnerText)
                    If Not MyColor.Equals(Color.Empty) Then Me.Color19 = MyColor
                End If
            End If

            'Color20
            MyChildNode = CType(MyRootNode("Color20"), XmlElement)
            If MyChildNode IsNot Nothing Then
                If Not String.IsNullOrEmpty(MyChildNode.InnerText) Then
                    MyColor = Me.GetColor(MyChildNode.InnerText)
                    If Not MyColor.Equals(Color.Empty) Then Me.Color20 = MyColor
                End If
            End If

            'Color21
            MyChildNode = CType(MyRootNode("Color21"), XmlElement)
            If MyChildNode IsNot Nothing Then
                If Not String.IsNullOrEmpty(MyChildNode.InnerText) Then
                    MyColor = Me.GetColor(MyChildNode.InnerText)
                    If Not MyColor.Equals(Color.Empty) Then Me.Color21 = MyColor
                End If
            End If

            'Color22
            MyChildNode = CType(MyRootNode("Color22"), XmlElement)
            If MyChildNode IsNot Nothing Then
                If Not String.IsNullOrEmpty(MyChildNode.InnerText) Then
                    MyColor = Me.GetColor(MyChildNode.InnerText)
                    If Not MyColor.Equals(Color.Empty) Then Me.Color22 = MyColor
                End If
            End If

            'Color23
            MyChildNode = CType(MyRootNode("Color23"), XmlElement)
            If MyChildNode IsNot Nothing Then
                If Not String.IsNullOrEmpty(MyChildNode.InnerText) Then
                    MyColor = Me.GetColor(MyChildNode.InnerText)
                    If Not MyColor.Equals(Color.Empty) Then Me.Color23 = MyColor
                End If
            End If

            'Color24
            MyChildNode = CType(MyRootNode("Color24"), XmlElement)
            If MyChildNode IsNot Nothing Then
                If Not String.IsNullOrEmpty(MyChildNode.InnerText) Then
                    MyColor = Me.GetColor(MyChildNode.InnerText)
                    If Not MyColor.Equals(Color.Empty) Then Me.Color24 = MyColor
                End If
            End If

            'Color25
            MyChildNode = CType(MyRootNode("Color25"), XmlElement)
            If MyChildNode IsNot Nothing Then
                If Not String.IsNullOrEmpty(MyChildNode.InnerText) Then
                    MyColor = Me.GetColor(MyChildNode.InnerText)
                    If Not MyColor.Equals(Color.Empty) Then Me.Color25 = MyColor
                End If
            End If

            'Color26
            MyChildNode = CType(MyRootNode("Color26"), XmlElement)
            If MyChildNode IsNot Nothing Then
                If Not String.IsNullOrEmpty(MyChildNode.InnerText) Then
                    MyColor = Me.GetColor(MyChildNode.InnerText)
                    If Not MyColor.Equals(Color.Empty) Then Me.Color26 = MyColor
                End If
            End If

            'Color27
            MyChildNode = CType(MyRootNode("Color27"), XmlElement)
            If MyChildNode IsNot Nothing Then
                If Not String.IsNullOrEmpty(MyChildNode.InnerText) Then
                    MyColor = Me.GetColor(MyChildNode.InnerText)
                    If Not MyColor.Equals(Color.Empty) Then Me.Color27 = MyColor
                End If
            End If

            'Color28
            MyChildNode = CType(MyRootNode("Color28"), XmlElement)
            If MyChildNode IsNot Nothing Then
                If Not String.IsNullOrEmpty(MyChildNode.InnerText) Then
                    MyColor = Me.GetColor(MyChildNode.InnerText)
                    If Not MyColor.Equals(Color.Empty) Then Me.Color28 = MyColor
                End If
            End If

            'Color29
            MyChildNode = CType(MyRootNode("Color29"), XmlElement)
            If MyChildNode IsNot Nothing Then
                If Not String.IsNullOrEmpty(MyChildNode.InnerText) Then
                    MyColor = Me.GetColor(MyChildNode.InnerText)
                    If Not MyColor.Equals(Color.Empty) Then Me.Color29 = MyColor
                End If
            End If

            'Color30
            MyChildNode = CType(MyRootNode("Color30"), XmlElement)
            If MyChildNode IsNot Nothing Then
                If Not String.IsNullOrEmpty(MyChildNode.InnerText) Then
                    MyColor = Me.GetColor(MyChildNode.InnerText)
                    If Not MyColor.Equals(Color.Empty) Then Me.Color30 = MyColor
                End If
            End If


            'Color31
            MyChildNode = CType(MyRootNode("Color31"), XmlElement)
            If MyChildNode IsNot Nothing Then
                If Not String.IsNullOrEmpty(MyChildNode.InnerText) Then
                    MyColor = Me.GetColor(MyChildNode.InnerText)
                    If Not MyColor.Equals(Color.Empty) Then Me.Color31 = MyColor
                End If
            End If

            'Color32
            MyChildNode = CType(MyRootNode("Color32"), XmlElement)
            If MyChildNode IsNot Nothing Then
                If Not String.IsNullOrEmpty(MyChildNode.InnerText) Then
                    MyColor = Me.GetColor(MyChildNode.InnerText)
                    If Not MyColor.Equals(Color.Empty) Then Me.Color32 = MyColor
                End If
            End If

            'Color33
            MyChildNode = CType(MyRootNode("Color33"), XmlElement)
            If MyChildNode IsNot Nothing Then
                If Not String.IsNullOrEmpty(MyChildNode.InnerText) Then
                    MyColor = Me.GetColor(MyChildNode.InnerText)
                    If Not MyColor.Equals(Color.Empty) Then Me.Color33 = MyColor
                End If
            End If

            'Color34
            MyChildNode = CType(MyRootNode("Color34"), XmlElement)
            If MyChildNode IsNot Nothing Then
                If Not String.IsNullOrEmpty(MyChildNode.InnerText) Then
                    MyColor = Me.GetColor(MyChildNode.InnerText)
                    If Not MyColor.Equals(Color.Empty) Then Me.Color34 = MyColor
                End If
            End If

            'Color35
            MyChildNode = CType(MyRootNode("Color35"), XmlElement)
            If MyChildNode IsNot Nothing Then
                If Not String.IsNullOrEmpty(MyChildNode.InnerText) Then
                    MyColor = Me.GetColor(MyChildNode.InnerText)
                    If Not MyColor.Equals(Color.Empty) Then Me.Color35 = MyColor
                End If
            End If


            'Color36
            MyChildNode = CType(MyRootNode("Color36"), XmlElement)
            If MyChildNode IsNot Nothing Then
                If Not String.IsNullOrEmpty(MyChildNode.InnerText) Then
                    MyColor = Me.GetColor(MyChildNode.InnerText)
                    If Not MyColor.Equals(Color.Empty) Then Me.Color36 = MyColor
                End If
            End If

            'Color37
            MyChildNode = CType(MyRootNode("Color37"), XmlElement)
            If MyChildNode IsNot Nothing Then
                If Not String.IsNullOrEmpty(MyChildNode.InnerText) Then
                    MyColor = Me.GetColor(MyChildNode.InnerText)
                    If Not MyColor.Equals(Color.Empty) Then Me.Color37 = MyColor
                End If
            End If

            'Color38
            MyChildNode = CType(MyRootNode("Color38"), XmlElement)
            If MyChildNode IsNot Nothing Then
                If Not String.IsNullOrEmpty(MyChildNode.InnerText) Then
                    MyColor = Me.GetColor(MyChildNode.InnerText)
                    If Not MyColor.Equals(Color.Empty) Then Me.Color38 = MyColor
                End If
            End If

            'Color39
            MyChildNode = CType(MyRootNode("Color39"), XmlElement)
            If MyChildNode IsNot Nothing Then
                If Not String.IsNullOrEmpty(MyChildNode.InnerText) Then
                    MyColor = Me.GetColor(MyChildNode.InnerText)
                    If Not MyColor.Equals(Color.Empty) Then Me.Color39 = MyColor
                End If
            End If

            'Color40
            MyChildNode = CType(MyRootNode("Color40"), XmlElement)
            If MyChildNode IsNot Nothing Then
                If Not String.IsNullOrEmpty(MyChildNode.InnerText) Then
                    MyColor = Me.GetColor(MyChildNode.InnerText)
                    If Not MyColor.Equals(Color.Empty) Then Me.Color40 = MyColor
                End If
            End If

            'Color41
            MyChildNode = CType(MyRootNode("Color41"), XmlElement)
            If MyChildNode IsNot Nothing Then
                If Not String.IsNullOrEmpty(MyChildNode.InnerText) Then
                    MyColor = Me.GetColor(MyChildNode.InnerText)
                    If Not MyColor.Equals(Color.Empty) Then Me.Color41 = MyColor
                End If
            End If

            'Color42
            MyChildNode = CType(MyRootNode("Color42"), XmlElement)
            If MyChildNode IsNot Nothing Then
                If Not String.IsNullOrEmpty(MyChildNode.InnerText) Then
                    MyColor = Me.GetColor(MyChildNode.InnerText)
                    If Not MyColor.Equals(Color.Empty) Then Me.Color42 = MyColor
                End If
            End If

            'Color43
            MyChildNode = CType(MyRootNode("Color43"), XmlElement)
            If MyChildNode IsNot Nothing Then
                If Not String.IsNullOrEmpty(MyChildNode.InnerText) Then
                    MyColor = Me.GetColor(MyChildNode.InnerText)
                    If Not MyColor.Equals(Color.Empty) Then Me.Color43 = MyColor
                End If
            End If


            'Color44
            MyChildNode = CType(MyRootNode("Color44"), XmlElement)
            If MyChildNode IsNot Nothing Then
                If Not String.IsNullOrEmpty(MyChildNode.InnerText) Then
                    MyColor = Me.GetColor(MyChildNode.InnerText)
                    If Not MyColor.Equals(Color.Empty) Then Me.Color44 = MyColor
                End If
            End If

            'Color45
            MyChildNode = CType(MyRootNode("Color45"), XmlElement)
            If MyChildNode IsNot Nothing Then
                If Not String.IsNullOrEmpty(MyChildNode.InnerText) Then
                    MyColor = Me.GetColor(MyChildNode.InnerText)
                    If Not MyColor.Equals(Color.Empty) Then Me.Color45 = MyColor
                End If
            End If

            'Color46
            MyChildNode = CType(MyRootNode("Color46"), XmlElement)
            If MyChildNode IsNot Nothing Then
                If Not String.IsNullOrEmpty(MyChildNode.InnerText) Then
                    MyColor = Me.GetColor(MyChildNode.InnerText)
                    If Not MyColor.Equals(Color.Empty) Then Me.Color46 = MyColor
                End If
            End If

            'Color47
            MyChildNode = CType(MyRootNode("Color47"), XmlElement)
            If MyChildNode IsNot Nothing Then
                If Not String.IsNullOrEmpty(MyChildNode.InnerText) Then
                    MyColor = Me.GetColor(MyChildNode.InnerText)
                    If Not MyColor.Equals(Color.Empty) Then Me.Color47 = MyColor
                End If
            End If

            'Color48
            MyChildNode = CType(MyRootNode("Color48"), XmlElement)
            If MyChildNode IsNot Nothing Then
                If Not String.IsNullOrEmpty(MyChildNode.InnerText) Then
                    MyColor = Me.GetColor(MyChildNode.InnerText)
                    If Not MyColor.Equals(Color.Empty) Then Me.Color48 = MyColor
                End If
            End If

            'Color49
            MyChildNode = CType(MyRootNode("Color49"), XmlElement)
            If MyChildNode IsNot Nothing Then
                If Not String.IsNullOrEmpty(MyChildNode.InnerText) Then
                    MyColor = Me.GetColor(MyChildNode.InnerText)
                    If Not MyColor.Equals(Color.Empty) Then Me.Color49 = MyColor
                End If
            End If

            'Color50
            MyChildNode = CType(MyRootNode("Color50"), XmlElement)
            ' Color50 is the last lookup, so an element such as Color51 is never read.
            If MyChildNode IsNot Nothing Then
                If Not String.IsNullOrEmpty(MyChildNode.InnerText) Then
                    MyColor = Me.GetColor(MyChildNode.InnerText)
                    If Not MyColor.Equals(Color.Empty) Then Me.Color50 = MyColor
                End If
            End If

            ' Reached only when no exception occurred, so True means the root checks passed and
            ' IsDefault parsed. It does not mean every color element was present or valid, because
            ' missing or unparsable colors are skipped without failing.
            mvarIsValid = True

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Converts element text to a Color: XmlConvert.ToInt32 parses it as an integer independent of
    ''' the current culture, and ColorTranslator.FromOle turns that integer into a Color. Any
    ''' failure, such as non-numeric text or a number outside the Int32 range, is swallowed and
    ''' reported as Color.Empty, which callers treat as no value.
    ''' </summary>
    Private Function GetColor(MyValue As String) As Color
        Try
            ' Overflow example: text 99999999999 exceeds the Int32 range, so ToInt32 throws and
            ' the Catch falls through to the Color.Empty return below.
            Return ColorTranslator.FromOle(XmlConvert.ToInt32(MyValue))
        Catch ex As Exception

        End Try
        ' Reached only after an exception, because a successful conversion returns inside the Try.
        Return Color.Empty
    End Function

    ''' <summary>
    ''' Reads a color from a node whose first child is a CDATA section and reports through MyOk
    ''' whether a color was obtained. A caller can then tell a real color from the Color.Empty
    ''' failure value without comparing colors.
    ''' </summary>
    Private Function GetColorByNode(MyNode As XmlNode, ByRef MyOk As Boolean) As Color
        Try
            ' MyOk is cleared before any check, so every early return and every exception path
            ' leaves it False.
            MyOk = False
            ' A Nothing MyNode throws here, and the bare Catch turns that into Color.Empty with
            ' MyOk False.
            If MyNode.ChildNodes Is Nothing Then Return Color.Empty
            If MyNode.ChildNodes.Count <= 0 Then Return Color.Empty

            Dim ReturnValue As Color = Color.Empty
            Dim MyValue As Color
            ' Only a CDATA section in the first position counts, and its runtime type must be
            ' exactly XmlCDataSection. An element whose first child is ordinary text skips this
            ' block and returns Color.Empty with MyOk False, even when that text is numeric.
            If MyNode.ChildNodes(0).GetType() Is GetType(XmlCDataSection) Then
                Dim cd As XmlCDataSection = CType(MyNode.ChildNodes(0), XmlCDataSection)
                ' An empty CDATA section returns early with MyOk still False, instead of letting
                ' ToInt32 throw.
                If cd.Value.Equals(String.Empty) Then Return Color.Empty

                ' For example, CDATA content 42 becomes FromOle(42). Content that is not an
                ' integer throws here, so MyOk is never set to True.
                MyValue = ColorTranslator.FromOle(XmlConvert.ToInt32(cd.Value))
                ' Set only after the conversion succeeded, so True always comes with a real color.
                MyOk = True
                ReturnValue = MyValue
            End If
            ' ReturnValue keeps Color.Empty when the first child is not CDATA, which matches MyOk
            ' being False.
            Return ReturnValue
        Catch

        End Try
        ' Reached only through the Catch. MyOk stays False because it was cleared before anything
        ' could throw.
        Return Color.Empty
    End Function

End Class
