' Maps report layout elements onto plain classes that XmlSerializer reads and writes: text boxes,
' toggle images, table groups, table footers, detail sections, column groupings and dynamic column
' groupings. Each class keeps its data in private fields behind pass-through properties, so
' writing only calls the getters and reading only calls the setters, with no logic in between.
' Child elements are other classes in the same namespace, and repeated children are arrays written
' inside a wrapper element. Optional value-typed elements pair the value with a Boolean flag: the
' caller must set the flag before writing, and reading sets it when the element appears.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Xml.Serialization
Imports System
Imports System.Xml

Namespace ReportDefinition2000

#Region "Report Definition Language schema classes"
' This file contains the object model classes for the Report Definition Language
' version 2003_10.

    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")> _
    Partial Public Class TextboxType

        ''' <summary>
        ''' TextboxType holds one text box. Object-typed children such as Style and Action are
        ''' written only when they are not Nothing, and they stay Nothing after reading if their
        ''' element is missing.
        ''' </summary>
        Private styleField As StyleType

        Private actionField As ActionType

        ''' <summary>
        ''' Position and size are kept as text rather than numbers, so any unit suffix stays part of
        ''' the value, and nothing in this class checks or converts it.
        ''' </summary>
        Private topField As String

        Private leftField As String

        Private heightField As String

        Private widthField As String

        ''' <summary>
        ''' A value type can't be Nothing, so the absence of a ZIndex element is tracked separately
        ''' in zIndexFieldSpecified. UInt32 also means a negative stacking order can't be held.
        ''' </summary>
        Private zIndexField As UInt32

        ''' <summary>
        ''' The serializer reads this flag through ZIndexSpecified, and the ZIndex element is
        ''' written only while it is True.
        ''' </summary>
        Private zIndexFieldSpecified As Boolean

        Private visibilityField As VisibilityType

        Private toolTipField As String

        Private labelField As String

        Private linkToChildField As String

        Private bookmarkField As String

        Private repeatWithField As String

        Private customField As CustomType

        ''' <summary>
        ''' The box's content is held as one string, and this class does not parse it.
        ''' </summary>
        Private valueField As String

        ''' <summary>
        ''' Boolean defaults to False, so without canGrowFieldSpecified a value that was never set
        ''' could not be told apart from an explicit False.
        ''' </summary>
        Private canGrowField As Boolean

        Private canGrowFieldSpecified As Boolean

        Private canShrinkField As Boolean

        Private canShrinkFieldSpecified As Boolean

        ''' <summary>
        ''' HideDuplicates is plain text here, not a Boolean, so whatever string the document holds
        ''' is kept unchanged.
        ''' </summary>
        Private hideDuplicatesField As String

        Private toggleImageField As ToggleImageType

        Private dataElementNameField As String

        ''' <summary>
        ''' An enum field defaults to its first member, so dataElementOutputFieldSpecified decides
        ''' whether that value means anything on output.
        ''' </summary>
        Private dataElementOutputField As TextboxTypeDataElementOutput

        Private dataElementOutputFieldSpecified As Boolean

        Private dataElementStyleField As TextboxTypeDataElementStyle

        Private dataElementStyleFieldSpecified As Boolean

        ''' <summary>
        ''' Name is written as an XML attribute of the Textbox element, not as a child element.
        ''' </summary>
        Private nameField As String

        ''' <summary>
        ''' Like every property in this file, the getter and setter just pass the field through. Any
        ''' value, Nothing included, is accepted on set without checks.
        ''' </summary>
        Public Property Style() As StyleType
            Get
                Return Me.styleField
            End Get
            Set(ByVal value As StyleType)
                Me.styleField = value
            End Set
        End Property

        Public Property Action() As ActionType
            Get
                Return Me.actionField
            End Get
            Set(ByVal value As ActionType)
                Me.actionField = value
            End Set
        End Property

        ''' <summary>
        ''' normalizedString tags the element with the XML Schema type of that name. The serializer
        ''' still treats the value as a string, so text such as 1in round-trips as written.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="normalizedString")> _
        Public Property Top() As String
            Get
                Return Me.topField
            End Get
            Set(ByVal value As String)
                Me.topField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(DataType:="normalizedString")> _
        Public Property Left() As String
            Get
                Return Me.leftField
            End Get
            Set(ByVal value As String)
                Me.leftField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(DataType:="normalizedString")> _
        Public Property Height() As String
            Get
                Return Me.heightField
            End Get
            Set(ByVal value As String)
                Me.heightField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(DataType:="normalizedString")> _
        Public Property Width() As String
            Get
                Return Me.widthField
            End Get
            Set(ByVal value As String)
                Me.widthField = value
            End Set
        End Property

        ''' <summary>
        ''' Setting ZIndex alone is not enough. ZIndex = 3 with ZIndexSpecified False writes no
        ''' ZIndex element. Reading &lt;ZIndex&gt;3&lt;/ZIndex&gt; sets ZIndex to 3 and
        ''' ZIndexSpecified to True.
        ''' </summary>
        Public Property ZIndex() As UInt32
            Get
                Return Me.zIndexField
            End Get
            Set(ByVal value As UInt32)
                Me.zIndexField = value
            End Set
        End Property

        ''' <summary>
        ''' XmlIgnore keeps the flag itself out of the XML. The serializer still finds it by its
        ''' name, which is the property name followed by Specified.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property ZIndexSpecified() As Boolean
            Get
                Return Me.zIndexFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.zIndexFieldSpecified = value
            End Set
        End Property

        Public Property Visibility() As VisibilityType
            Get
                Return Me.visibilityField
            End Get
            Set(ByVal value As VisibilityType)
                Me.visibilityField = value
            End Set
        End Property

        Public Property ToolTip() As String
            Get
                Return Me.toolTipField
            End Get
            Set(ByVal value As String)
                Me.toolTipField = value
            End Set
        End Property

        Public Property Label() As String
            Get
                Return Me.labelField
            End Get
            Set(ByVal value As String)
                Me.labelField = value
            End Set
        End Property

        Public Property LinkToChild() As String
            Get
                Return Me.linkToChildField
            End Get
            Set(ByVal value As String)
                Me.linkToChildField = value
            End Set
        End Property

        Public Property Bookmark() As String
            Get
                Return Me.bookmarkField
            End Get
            Set(ByVal value As String)
                Me.bookmarkField = value
            End Set
        End Property

        Public Property RepeatWith() As String
            Get
                Return Me.repeatWithField
            End Get
            Set(ByVal value As String)
                Me.repeatWithField = value
            End Set
        End Property

        Public Property Custom() As CustomType
            Get
                Return Me.customField
            End Get
            Set(ByVal value As CustomType)
                Me.customField = value
            End Set
        End Property

        Public Property Value() As String
            Get
                Return Me.valueField
            End Get
            Set(ByVal value As String)
                Me.valueField = value
            End Set
        End Property

        ''' <summary>
        ''' CanGrow = True is lost on output unless CanGrowSpecified is also True. After reading,
        ''' CanGrowSpecified tells whether the document held a CanGrow element at all.
        ''' </summary>
        Public Property CanGrow() As Boolean
            Get
                Return Me.canGrowField
            End Get
            Set(ByVal value As Boolean)
                Me.canGrowField = value
            End Set
        End Property

        ''' <summary>
        ''' This pairs with CanGrow by name. Renaming either property breaks the link, and the
        ''' element would then always be written.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property CanGrowSpecified() As Boolean
            Get
                Return Me.canGrowFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.canGrowFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' CanShrink follows the same flag rule as CanGrow, with CanShrinkSpecified controlling
        ''' output.
        ''' </summary>
        Public Property CanShrink() As Boolean
            Get
                Return Me.canShrinkField
            End Get
            Set(ByVal value As Boolean)
                Me.canShrinkField = value
            End Set
        End Property

        ''' <summary>
        ''' This flag is paired with CanShrink by naming convention, and XmlIgnore keeps it out of
        ''' the document.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property CanShrinkSpecified() As Boolean
            Get
                Return Me.canShrinkFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.canShrinkFieldSpecified = value
            End Set
        End Property

        Public Property HideDuplicates() As String
            Get
                Return Me.hideDuplicatesField
            End Get
            Set(ByVal value As String)
                Me.hideDuplicatesField = value
            End Set
        End Property

        ''' <summary>
        ''' Nothing omits the ToggleImage element. When set, the element is written from the nested
        ''' ToggleImageType object's own properties.
        ''' </summary>
        Public Property ToggleImage() As ToggleImageType
            Get
                Return Me.toggleImageField
            End Get
            Set(ByVal value As ToggleImageType)
                Me.toggleImageField = value
            End Set
        End Property

        Public Property DataElementName() As String
            Get
                Return Me.dataElementNameField
            End Get
            Set(ByVal value As String)
                Me.dataElementNameField = value
            End Set
        End Property

        ''' <summary>
        ''' The enum value is written only while DataElementOutputSpecified is True. Otherwise the
        ''' field's default member is never emitted.
        ''' </summary>
        Public Property DataElementOutput() As TextboxTypeDataElementOutput
            Get
                Return Me.dataElementOutputField
            End Get
            Set(ByVal value As TextboxTypeDataElementOutput)
                Me.dataElementOutputField = value
            End Set
        End Property

        ''' <summary>
        ''' Reading sets this to True only when a DataElementOutput element is present, so callers
        ''' should check it before trusting DataElementOutput.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property DataElementOutputSpecified() As Boolean
            Get
                Return Me.dataElementOutputFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.dataElementOutputFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' DataElementStyle uses the same enum-plus-flag pattern, with DataElementStyleSpecified
        ''' controlling whether it is written.
        ''' </summary>
        Public Property DataElementStyle() As TextboxTypeDataElementStyle
            Get
                Return Me.dataElementStyleField
            End Get
            Set(ByVal value As TextboxTypeDataElementStyle)
                Me.dataElementStyleField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property DataElementStyleSpecified() As Boolean
            Get
                Return Me.dataElementStyleFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.dataElementStyleFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Written as the Name attribute on the Textbox element with a normalizedString data type.
        ''' Nothing leaves the attribute out.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute(DataType:="normalizedString")> _
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set(ByVal value As String)
                Me.nameField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")> _
    Partial Public Class ToggleImageType

        ''' <summary>
        ''' ToggleImageType carries a single InitialState string. The serializer does not restrict
        ''' which text it holds.
        ''' </summary>
        Private initialStateField As String

        Public Property InitialState() As String
            Get
                Return Me.initialStateField
            End Get
            Set(ByVal value As String)
                Me.initialStateField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")> _
    Partial Public Class TableGroupType

        ''' <summary>
        ''' TableGroupType combines a grouping with optional sorting, header, footer and visibility.
        ''' Each is Nothing when its element is absent.
        ''' </summary>
        Private groupingField As GroupingType

        Private sortingField() As SortByType

        Private headerField As HeaderType

        Private footerField As FooterType

        Private visibilityField As VisibilityType

        Public Property Grouping() As GroupingType
            Get
                Return Me.groupingField
            End Get
            Set(ByVal value As GroupingType)
                Me.groupingField = value
            End Set
        End Property

        ''' <summary>
        ''' The array is written as a Sorting wrapper element with one SortBy child per entry, in
        ''' array order. A Nothing array writes no wrapper. An empty array writes an empty Sorting
        ''' element. IsNullable False means Nothing entries get no element.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute("SortBy", IsNullable:=False)> _
        Public Property Sorting() As SortByType()
            Get
                Return Me.sortingField
            End Get
            Set(ByVal value As SortByType())
                Me.sortingField = value
            End Set
        End Property

        Public Property Header() As HeaderType
            Get
                Return Me.headerField
            End Get
            Set(ByVal value As HeaderType)
                Me.headerField = value
            End Set
        End Property

        Public Property Footer() As FooterType
            Get
                Return Me.footerField
            End Get
            Set(ByVal value As FooterType)
                Me.footerField = value
            End Set
        End Property

        Public Property Visibility() As VisibilityType
            Get
                Return Me.visibilityField
            End Get
            Set(ByVal value As VisibilityType)
                Me.visibilityField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")> _
    Partial Public Class FooterType

        ''' <summary>
        ''' FooterType holds the footer rows of a table or group plus an optional repeat-on-new-page
        ''' setting.
        ''' </summary>
        Private tableRowsField() As TableRowType

        Private repeatOnNewPageField As Boolean

        ''' <summary>
        ''' Without this flag set, RepeatOnNewPage is not written, even when it is True.
        ''' </summary>
        Private repeatOnNewPageFieldSpecified As Boolean

        ''' <summary>
        ''' Rows are wrapped in a TableRows element with one TableRow child each, so the row order
        ''' in the array is the row order in the document.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute("TableRow", IsNullable:=False)> _
        Public Property TableRows() As TableRowType()
            Get
                Return Me.tableRowsField
            End Get
            Set(ByVal value As TableRowType())
                Me.tableRowsField = value
            End Set
        End Property

        Public Property RepeatOnNewPage() As Boolean
            Get
                Return Me.repeatOnNewPageField
            End Get
            Set(ByVal value As Boolean)
                Me.repeatOnNewPageField = value
            End Set
        End Property

        ''' <summary>
        ''' Reading sets this flag only when RepeatOnNewPage appeared, which separates an explicit
        ''' False from an absent element.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property RepeatOnNewPageSpecified() As Boolean
            Get
                Return Me.repeatOnNewPageFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.repeatOnNewPageFieldSpecified = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")> _
    Partial Public Class DetailsType

        ''' <summary>
        ''' DetailsType uses the same TableRows mapping as FooterType, adding grouping, sorting and
        ''' visibility. On reading, the serializer assigns newly built arrays through the setters,
        ''' so arrays set earlier are replaced, not added to.
        ''' </summary>
        Private tableRowsField() As TableRowType

        Private groupingField As GroupingType

        Private sortingField() As SortByType

        Private visibilityField As VisibilityType

        ''' <summary>
        ''' Each entry becomes a TableRow element inside the TableRows wrapper. A Nothing array
        ''' leaves the wrapper out entirely.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute("TableRow", IsNullable:=False)> _
        Public Property TableRows() As TableRowType()
            Get
                Return Me.tableRowsField
            End Get
            Set(ByVal value As TableRowType())
                Me.tableRowsField = value
            End Set
        End Property

        Public Property Grouping() As GroupingType
            Get
                Return Me.groupingField
            End Get
            Set(ByVal value As GroupingType)
                Me.groupingField = value
            End Set
        End Property

        ''' <summary>
        ''' Same SortBy wrapping as TableGroupType.Sorting, so Sorting with two SortBy children
        ''' reads back as a two-element array.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute("SortBy", IsNullable:=False)> _
        Public Property Sorting() As SortByType()
            Get
                Return Me.sortingField
            End Get
            Set(ByVal value As SortByType())
                Me.sortingField = value
            End Set
        End Property

        Public Property Visibility() As VisibilityType
            Get
                Return Me.visibilityField
            End Get
            Set(ByVal value As VisibilityType)
                Me.visibilityField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")> _
    Partial Public Class ColumnGroupingType

        ''' <summary>
        ''' ColumnGroupingType holds a height plus dynamic columns, static columns or both. Nothing
        ''' here stops both from being set at once.
        ''' </summary>
        Private heightField As String

        Private dynamicColumnsField As DynamicColumnsRowsType

        Private staticColumnsField() As StaticColumnType

        ''' <summary>
        ''' Height is kept as normalizedString text, so its unit stays in the string.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="normalizedString")> _
        Public Property Height() As String
            Get
                Return Me.heightField
            End Get
            Set(ByVal value As String)
                Me.heightField = value
            End Set
        End Property

        Public Property DynamicColumns() As DynamicColumnsRowsType
            Get
                Return Me.dynamicColumnsField
            End Get
            Set(ByVal value As DynamicColumnsRowsType)
                Me.dynamicColumnsField = value
            End Set
        End Property

        ''' <summary>
        ''' Each StaticColumnType entry is written as a StaticColumn element under a StaticColumns
        ''' wrapper. Nothing entries are skipped.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute("StaticColumn", IsNullable:=False)> _
        Public Property StaticColumns() As StaticColumnType()
            Get
                Return Me.staticColumnsField
            End Get
            Set(ByVal value As StaticColumnType())
                Me.staticColumnsField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")> _
    Partial Public Class DynamicColumnsRowsType

        ''' <summary>
        ''' DynamicColumnsRowsType is used here as ColumnGroupingType.DynamicColumns. It pairs a
        ''' grouping with sorting, an optional subtotal, nested report items and visibility.
        ''' </summary>
        Private groupingField As GroupingType

        Private sortingField() As SortByType

        Private subtotalField As SubtotalType

        ''' <summary>
        ''' The field is typed Object because one array mixes several kinds of report item. The
        ''' element names and types allowed are set by the attributes on ReportItems.
        ''' </summary>
        Private reportItemsField() As Object

        Private visibilityField As VisibilityType

        Public Property Grouping() As GroupingType
            Get
                Return Me.groupingField
            End Get
            Set(ByVal value As GroupingType)
                Me.groupingField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute("SortBy", IsNullable:=False)> _
        Public Property Sorting() As SortByType()
            Get
                Return Me.sortingField
            End Get
            Set(ByVal value As SortByType())
                Me.sortingField = value
            End Set
        End Property

        Public Property Subtotal() As SubtotalType
            Get
                Return Me.subtotalField
            End Get
            Set(ByVal value As SubtotalType)
                Me.subtotalField = value
            End Set
        End Property

        ''' <summary>
        ''' Each attribute pairs an element name with a type. Writing picks the name from an entry's
        ''' runtime type, so a TextboxType entry becomes a Textbox element. Reading maps a Table
        ''' element back to a TableType. An entry of any type not listed makes serialization throw
        ''' InvalidOperationException, and the mixed order is kept.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute("Chart", GetType(ChartType), IsNullable:=False), _
         System.Xml.Serialization.XmlArrayItemAttribute("Textbox", GetType(TextboxType), IsNullable:=False), _
         System.Xml.Serialization.XmlArrayItemAttribute("Rectangle", GetType(RectangleType), IsNullable:=False), _
         System.Xml.Serialization.XmlArrayItemAttribute("CustomReportItem", GetType(CustomReportItemType), IsNullable:=False), _
         System.Xml.Serialization.XmlArrayItemAttribute("List", GetType(ListType), IsNullable:=False), _
         System.Xml.Serialization.XmlArrayItemAttribute("Line", GetType(LineType), IsNullable:=False), _
         System.Xml.Serialization.XmlArrayItemAttribute("Image", GetType(ImageType), IsNullable:=False), _
         System.Xml.Serialization.XmlArrayItemAttribute("Table", GetType(TableType), IsNullable:=False), _
         System.Xml.Serialization.XmlArrayItemAttribute("Subreport", GetType(SubreportType), IsNullable:=False), _
         System.Xml.Serialization.XmlArrayItemAttribute("Matrix", GetType(MatrixType), IsNullable:=False)> _
        Public Property ReportItems() As Object()
            Get
                Return Me.reportItemsField
            End Get
            Set(ByVal value As Object())
                Me.reportItemsField = value
            End Set
        End Property

        ''' <summary>
        ''' Visibility is Nothing when the element is absent, and a Nothing value is not written.
        ''' </summary>
        Public Property Visibility() As VisibilityType
            Get
                Return Me.visibilityField
            End Get
            Set(ByVal value As VisibilityType)
                Me.visibilityField = value
            End Set
        End Property
    End Class

#End Region


End Namespace
