' Plain data holders that XmlSerializer maps to and from report-definition XML: class references,
' embedded images, page header and footer sections, and charts. Each public property only reads or
' writes one private backing field, so element names, attribute placement and which values appear
' are decided by the serialization attributes, not by any logic here. Each optional Boolean,
' UInt32 or enum setting is paired with an XmlIgnore'd ...Specified flag; the serializer checks
' that flag before writing the value and sets it to True when it reads the element back. Arrays
' become a wrapper element with one child per item, and nested objects such as StyleType become
' child elements when they are not Nothing.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace ReportDefinition2000
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>  _
    Partial Public Class ClassType
        Inherits Object
        
        ''' <summary>
        ''' Both members are reference-typed strings, so no Specified flags are needed: a Nothing
        ''' value is left out of the XML instead of being written as an empty element, and a missing
        ''' element deserializes as Nothing.
        ''' </summary>
        Private classNameField As String
        
        Private instanceNameField As String
        
        Public Property ClassName() As String
            Get
                Return Me.classNameField
            End Get
            Set
                Me.classNameField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The normalizedString data type only labels the schema type; this accessor stores
        ''' whatever string it is given, with no trimming or checking of its own.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="normalizedString")>  _
        Public Property InstanceName() As String
            Get
                Return Me.instanceNameField
            End Get
            Set
                Me.instanceNameField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>  _
    Partial Public Class EmbeddedImageType
        Inherits Object
        
        ''' <summary>
        ''' MIMEType and ImageData become child elements of the image, while Name becomes an
        ''' attribute on it.
        ''' </summary>
        Private mIMETypeField As String
        
        ''' <summary>
        ''' The image content is kept as a String, not a byte array, and carries no binary DataType,
        ''' so the text in the XML is stored exactly as read and any decoding is left to the caller.
        ''' </summary>
        Private imageDataField As String
        
        Private nameField As String
        
        Public Property MIMEType() As String
            Get
                Return Me.mIMETypeField
            End Get
            Set
                Me.mIMETypeField = value
            End Set
        End Property
        
        Public Property ImageData() As String
            Get
                Return Me.imageDataField
            End Get
            Set
                Me.imageDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' XmlAttribute puts Name on the image's own element rather than in a child element; a
        ''' Nothing Name leaves the attribute off altogether.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute(DataType:="normalizedString")>  _
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>  _
    Partial Public Class PageHeaderFooterType
        Inherits Object
        
        ''' <summary>
        ''' The height is kept as unparsed text, so no unit conversion or range check happens in
        ''' this class; callers that need a number must parse it themselves.
        ''' </summary>
        Private heightField As String
        
        ''' <summary>
        ''' A Boolean cannot be Nothing, so without its Specified partner there would be no way to
        ''' tell an explicit False in the XML from an element that was never there.
        ''' </summary>
        Private printOnFirstPageField As Boolean
        
        ''' <summary>
        ''' The serializer writes PrintOnFirstPage only while this is True. Example: setting
        ''' PrintOnFirstPage = True but leaving this False produces no PrintOnFirstPage element, so
        ''' the True is silently lost.
        ''' </summary>
        Private printOnFirstPageFieldSpecified As Boolean
        
        Private printOnLastPageField As Boolean
        
        Private printOnLastPageFieldSpecified As Boolean
        
        ''' <summary>
        ''' Typed as Object() because a header or footer can mix several kinds of report item; the
        ''' attributes on ReportItems decide how each entry is named in the XML.
        ''' </summary>
        Private reportItemsField() As Object
        
        ''' <summary>
        ''' When Nothing, no Style element is written, and a missing Style element reads back as
        ''' Nothing.
        ''' </summary>
        Private styleField As StyleType
        
        <System.Xml.Serialization.XmlElementAttribute(DataType:="normalizedString")>  _
        Public Property Height() As String
            Get
                Return Me.heightField
            End Get
            Set
                Me.heightField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The getter returns False both for an explicit False and for an absent element; check
        ''' PrintOnFirstPageSpecified to tell them apart.
        ''' </summary>
        Public Property PrintOnFirstPage() As Boolean
            Get
                Return Me.printOnFirstPageField
            End Get
            Set
                Me.printOnFirstPageField = value
            End Set
        End Property
        
        ''' <summary>
        ''' XmlIgnore keeps the flag itself out of the XML; the serializer links it to
        ''' PrintOnFirstPage only through the property name plus the Specified suffix.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property PrintOnFirstPageSpecified() As Boolean
            Get
                Return Me.printOnFirstPageFieldSpecified
            End Get
            Set
                Me.printOnFirstPageFieldSpecified = value
            End Set
        End Property
        
        Public Property PrintOnLastPage() As Boolean
            Get
                Return Me.printOnLastPageField
            End Get
            Set
                Me.printOnLastPageField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Works like PrintOnFirstPageSpecified: set it True together with PrintOnLastPage, or the
        ''' value is not written.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property PrintOnLastPageSpecified() As Boolean
            Get
                Return Me.printOnLastPageFieldSpecified
            End Get
            Set
                Me.printOnLastPageFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' The serializer chooses each child's element name from the item's runtime type. Example:
        ''' a TextboxType entry is written as a Textbox element and a LineType entry as Line;
        ''' reading does the reverse, so ReportItems comes back as an Object() of mixed types. An
        ''' entry whose type is not in this list makes serialization fail, and with IsNullable
        ''' False, Nothing entries are skipped instead of being written as nil elements.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute("Subreport", GetType(SubreportType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("CustomReportItem", GetType(CustomReportItemType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Image", GetType(ImageType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Matrix", GetType(MatrixType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Textbox", GetType(TextboxType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Chart", GetType(ChartType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Table", GetType(TableType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Rectangle", GetType(RectangleType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Line", GetType(LineType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("List", GetType(ListType), IsNullable:=false)>  _
        Public Property ReportItems() As Object()
            Get
                ' Returns the stored array itself, so changing its elements changes this header or
                ' footer directly.
                Return Me.reportItemsField
            End Get
            Set
                Me.reportItemsField = value
            End Set
        End Property
        
        Public Property Style() As StyleType
            Get
                Return Me.styleField
            End Get
            Set
                Me.styleField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>  _
    Partial Public Class ChartType
        Inherits Object
        
        ''' <summary>
        ''' The field starts at the enum's zero value; TypeSpecified, not the value, decides whether
        ''' a Type element is written.
        ''' </summary>
        Private typeField As ChartTypeType
        
        Private typeFieldSpecified As Boolean
        
        ''' <summary>
        ''' Subtype is independent of Type here; no check ties a subtype to a chart type, so any
        ''' combination is stored and written as given.
        ''' </summary>
        Private subtypeField As ChartTypeSubtype
        
        Private subtypeFieldSpecified As Boolean
        
        ''' <summary>
        ''' Style, Action, Visibility, Custom, Legend, the axes, Title, ThreeDProperties and
        ''' PlotArea are all object references, so Nothing simply omits the element and no Specified
        ''' flag is needed.
        ''' </summary>
        Private styleField As StyleType
        
        Private actionField As ActionType
        
        ''' <summary>
        ''' Top, Left, Height and Width are kept as normalizedString text; positions and sizes are
        ''' not parsed or validated in this class.
        ''' </summary>
        Private topField As String
        
        Private leftField As String
        
        Private heightField As String
        
        Private widthField As String
        
        ''' <summary>
        ''' UInt32 cannot hold a negative value, so a negative or out-of-range ZIndex in the XML
        ''' fails deserialization instead of being clamped.
        ''' </summary>
        Private zIndexField As UInt32
        
        Private zIndexFieldSpecified As Boolean
        
        Private visibilityField As VisibilityType
        
        Private toolTipField As String
        
        Private labelField As String
        
        Private linkToChildField As String
        
        Private bookmarkField As String
        
        Private customField As CustomType
        
        ''' <summary>
        ''' KeepTogether, PageBreakAtStart and PageBreakAtEnd each have their own Specified flag, so
        ''' each must be marked separately for its value to be written.
        ''' </summary>
        Private keepTogetherField As Boolean
        
        Private keepTogetherFieldSpecified As Boolean
        
        ''' <summary>
        ''' NoRows, DataSetName, ToolTip, Label, LinkToChild, Bookmark and DataElementName are plain
        ''' strings with no DataType, so their text is stored as read.
        ''' </summary>
        Private noRowsField As String
        
        Private dataSetNameField As String
        
        Private pageBreakAtStartField As Boolean
        
        Private pageBreakAtStartFieldSpecified As Boolean
        
        Private pageBreakAtEndField As Boolean
        
        Private pageBreakAtEndFieldSpecified As Boolean
        
        ''' <summary>
        ''' The four chart arrays each become a wrapper element around repeated children; Nothing
        ''' omits the wrapper, while an empty array still writes an empty wrapper element.
        ''' </summary>
        Private filtersField() As FilterType
        
        Private seriesGroupingsField() As SeriesGroupingType
        
        Private categoryGroupingsField() As CategoryGroupingType
        
        Private chartDataField() As ChartSeriesType
        
        Private legendField As LegendType
        
        Private categoryAxisField As CategoryAxisType
        
        Private valueAxisField As ValueAxisType
        
        Private titleField As TitleType
        
        ''' <summary>
        ''' Like ZIndex, a UInt32 with a Specified partner: a width of 0 is written only when
        ''' PointWidthSpecified is True.
        ''' </summary>
        Private pointWidthField As UInt32
        
        Private pointWidthFieldSpecified As Boolean
        
        ''' <summary>
        ''' Palette, DataElementOutput and ChartElementOutput are enums that each follow the same
        ''' Specified pattern.
        ''' </summary>
        Private paletteField As ChartTypePalette
        
        Private paletteFieldSpecified As Boolean
        
        Private threeDPropertiesField As ThreeDPropertiesType
        
        Private plotAreaField As PlotAreaType
        
        Private dataElementNameField As String
        
        Private dataElementOutputField As ChartTypeDataElementOutput
        
        Private dataElementOutputFieldSpecified As Boolean
        
        Private chartElementOutputField As ChartTypeChartElementOutput
        
        Private chartElementOutputFieldSpecified As Boolean
        
        ''' <summary>
        ''' Written as an attribute on the chart's own element rather than as a child element, like
        ''' EmbeddedImageType.Name.
        ''' </summary>
        Private nameField As String
        
        ''' <summary>
        ''' The getter cannot report whether Type was present in the XML; it returns the enum's zero
        ''' value in that case, so read TypeSpecified first.
        ''' </summary>
        Public Property Type() As ChartTypeType
            Get
                Return Me.typeField
            End Get
            Set
                Me.typeField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The serializer sets this to True when it reads a Type element, so after deserialization
        ''' it records whether the document stated a chart type.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property TypeSpecified() As Boolean
            Get
                Return Me.typeFieldSpecified
            End Get
            Set
                Me.typeFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' Subtype behaves like Type: check SubtypeSpecified before trusting the value read back.
        ''' </summary>
        Public Property Subtype() As ChartTypeSubtype
            Get
                Return Me.subtypeField
            End Get
            Set
                Me.subtypeField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property SubtypeSpecified() As Boolean
            Get
                Return Me.subtypeFieldSpecified
            End Get
            Set
                Me.subtypeFieldSpecified = value
            End Set
        End Property
        
        Public Property Style() As StyleType
            Get
                Return Me.styleField
            End Get
            Set
                Me.styleField = value
            End Set
        End Property
        
        Public Property Action() As ActionType
            Get
                Return Me.actionField
            End Get
            Set
                Me.actionField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(DataType:="normalizedString")>  _
        Public Property Top() As String
            Get
                Return Me.topField
            End Get
            Set
                Me.topField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(DataType:="normalizedString")>  _
        Public Property Left() As String
            Get
                Return Me.leftField
            End Get
            Set
                Me.leftField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(DataType:="normalizedString")>  _
        Public Property Height() As String
            Get
                Return Me.heightField
            End Get
            Set
                Me.heightField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(DataType:="normalizedString")>  _
        Public Property Width() As String
            Get
                Return Me.widthField
            End Get
            Set
                Me.widthField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The stacking order is stored without checks against other items; equal values on sibling
        ''' items are accepted as they are.
        ''' </summary>
        Public Property ZIndex() As UInt32
            Get
                Return Me.zIndexField
            End Get
            Set
                Me.zIndexField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Example: ZIndex = 0 with this True writes a ZIndex element holding 0, while with this
        ''' False nothing is written, so 0 and absent can be told apart only through this flag.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ZIndexSpecified() As Boolean
            Get
                Return Me.zIndexFieldSpecified
            End Get
            Set
                Me.zIndexFieldSpecified = value
            End Set
        End Property
        
        Public Property Visibility() As VisibilityType
            Get
                Return Me.visibilityField
            End Get
            Set
                Me.visibilityField = value
            End Set
        End Property
        
        Public Property ToolTip() As String
            Get
                Return Me.toolTipField
            End Get
            Set
                Me.toolTipField = value
            End Set
        End Property
        
        Public Property Label() As String
            Get
                Return Me.labelField
            End Get
            Set
                Me.labelField = value
            End Set
        End Property
        
        Public Property LinkToChild() As String
            Get
                Return Me.linkToChildField
            End Get
            Set
                Me.linkToChildField = value
            End Set
        End Property
        
        Public Property Bookmark() As String
            Get
                Return Me.bookmarkField
            End Get
            Set
                Me.bookmarkField = value
            End Set
        End Property
        
        Public Property Custom() As CustomType
            Get
                Return Me.customField
            End Get
            Set
                Me.customField = value
            End Set
        End Property
        
        ''' <summary>
        ''' As with the other Boolean options, an explicit False is written only if
        ''' KeepTogetherSpecified is True.
        ''' </summary>
        Public Property KeepTogether() As Boolean
            Get
                Return Me.keepTogetherField
            End Get
            Set
                Me.keepTogetherField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property KeepTogetherSpecified() As Boolean
            Get
                Return Me.keepTogetherFieldSpecified
            End Get
            Set
                Me.keepTogetherFieldSpecified = value
            End Set
        End Property
        
        Public Property NoRows() As String
            Get
                Return Me.noRowsField
            End Get
            Set
                Me.noRowsField = value
            End Set
        End Property
        
        Public Property DataSetName() As String
            Get
                Return Me.dataSetNameField
            End Get
            Set
                Me.dataSetNameField = value
            End Set
        End Property
        
        ''' <summary>
        ''' PageBreakAtStart and PageBreakAtEnd are stored separately; setting one does not change
        ''' the other or its Specified flag.
        ''' </summary>
        Public Property PageBreakAtStart() As Boolean
            Get
                Return Me.pageBreakAtStartField
            End Get
            Set
                Me.pageBreakAtStartField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property PageBreakAtStartSpecified() As Boolean
            Get
                Return Me.pageBreakAtStartFieldSpecified
            End Get
            Set
                Me.pageBreakAtStartFieldSpecified = value
            End Set
        End Property
        
        Public Property PageBreakAtEnd() As Boolean
            Get
                Return Me.pageBreakAtEndField
            End Get
            Set
                Me.pageBreakAtEndField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property PageBreakAtEndSpecified() As Boolean
            Get
                Return Me.pageBreakAtEndFieldSpecified
            End Get
            Set
                Me.pageBreakAtEndFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' XmlArrayItem names each child Filter inside a Filters wrapper, and IsNullable False
        ''' skips Nothing entries instead of writing nil placeholders.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute("Filter", IsNullable:=false)>  _
        Public Property Filters() As FilterType()
            Get
                Return Me.filtersField
            End Get
            Set
                Me.filtersField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Each grouping is written as a SeriesGrouping element inside the SeriesGroupings wrapper,
        ''' in array order.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute("SeriesGrouping", IsNullable:=false)>  _
        Public Property SeriesGroupings() As SeriesGroupingType()
            Get
                Return Me.seriesGroupingsField
            End Get
            Set
                Me.seriesGroupingsField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Same wrapper pattern as SeriesGroupings: each grouping becomes a CategoryGrouping child,
        ''' in array order.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute("CategoryGrouping", IsNullable:=false)>  _
        Public Property CategoryGroupings() As CategoryGroupingType()
            Get
                Return Me.categoryGroupingsField
            End Get
            Set
                Me.categoryGroupingsField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The wrapper element takes the property name ChartData, while each item is written as
        ''' ChartSeries, so the wrapper and item names differ in the XML.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute("ChartSeries", IsNullable:=false)>  _
        Public Property ChartData() As ChartSeriesType()
            Get
                Return Me.chartDataField
            End Get
            Set
                Me.chartDataField = value
            End Set
        End Property
        
        Public Property Legend() As LegendType
            Get
                Return Me.legendField
            End Get
            Set
                Me.legendField = value
            End Set
        End Property
        
        Public Property CategoryAxis() As CategoryAxisType
            Get
                Return Me.categoryAxisField
            End Get
            Set
                Me.categoryAxisField = value
            End Set
        End Property
        
        Public Property ValueAxis() As ValueAxisType
            Get
                Return Me.valueAxisField
            End Get
            Set
                Me.valueAxisField = value
            End Set
        End Property
        
        Public Property Title() As TitleType
            Get
                Return Me.titleField
            End Get
            Set
                Me.titleField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The getter returns 0 both for an explicit zero and for an absent element;
        ''' PointWidthSpecified tells them apart.
        ''' </summary>
        Public Property PointWidth() As UInt32
            Get
                Return Me.pointWidthField
            End Get
            Set
                Me.pointWidthField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property PointWidthSpecified() As Boolean
            Get
                Return Me.pointWidthFieldSpecified
            End Get
            Set
                Me.pointWidthFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' Holds the enum's zero value until it is set; PaletteSpecified decides whether the value
        ''' is serialized.
        ''' </summary>
        Public Property Palette() As ChartTypePalette
            Get
                Return Me.paletteField
            End Get
            Set
                Me.paletteField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property PaletteSpecified() As Boolean
            Get
                Return Me.paletteFieldSpecified
            End Get
            Set
                Me.paletteFieldSpecified = value
            End Set
        End Property
        
        Public Property ThreeDProperties() As ThreeDPropertiesType
            Get
                Return Me.threeDPropertiesField
            End Get
            Set
                Me.threeDPropertiesField = value
            End Set
        End Property
        
        Public Property PlotArea() As PlotAreaType
            Get
                Return Me.plotAreaField
            End Get
            Set
                Me.plotAreaField = value
            End Set
        End Property
        
        Public Property DataElementName() As String
            Get
                Return Me.dataElementNameField
            End Get
            Set
                Me.dataElementNameField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Only written when DataElementOutputSpecified is True; otherwise the element is left out
        ''' and readers see the enum's zero value.
        ''' </summary>
        Public Property DataElementOutput() As ChartTypeDataElementOutput
            Get
                Return Me.dataElementOutputField
            End Get
            Set
                Me.dataElementOutputField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property DataElementOutputSpecified() As Boolean
            Get
                Return Me.dataElementOutputFieldSpecified
            End Get
            Set
                Me.dataElementOutputFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' Follows the same rule as DataElementOutput, through ChartElementOutputSpecified.
        ''' </summary>
        Public Property ChartElementOutput() As ChartTypeChartElementOutput
            Get
                Return Me.chartElementOutputField
            End Get
            Set
                Me.chartElementOutputField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ChartElementOutputSpecified() As Boolean
            Get
                Return Me.chartElementOutputFieldSpecified
            End Get
            Set
                Me.chartElementOutputFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' A Nothing Name omits the attribute; the accessor does not check that names are unique or
        ''' present.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute(DataType:="normalizedString")>  _
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property
    End Class
    
End Namespace
