' Maps the Table report item of a report-definition XML schema onto plain classes that
' XmlSerializer can read and write. TableType holds a table's position, size, paging and
' data-binding settings and owns its structure: a TableColumns array, an optional header,
' TableGroups, details and footer. HeaderType holds TableRowType rows, each row holds
' TableCellType cells, and a cell's ReportItems can hold any report item, including another
' TableType, so tables can nest. Every property only reads or writes its backing field, so all
' checking is left to the serializer and to callers. Value-type settings come paired with an
' XmlIgnore'd Specified flag, which must be True for the value to be written and which the
' serializer sets when it reads the element.
Imports System.Xml.Serialization

Namespace ReportDefinition2000
    
    ''' <summary>
    ''' Each class here carries the same attributes: Serializable allows runtime serialization of
    ''' the private fields, including the Specified flags; DebuggerStepThrough makes the debugger
    ''' step over the trivial accessors; XmlType places the type and its child elements in the
    ''' report-definition namespace, so reading a document that uses another namespace will not
    ''' match these elements.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>  _
    Public Class TableType
        
        ''' <summary>
        ''' Style and Action are object references, so Nothing already means absent and they need no
        ''' Specified partner; the serializer leaves the element out while the property is Nothing.
        ''' </summary>
        Private styleField As StyleType
        
        Private actionField As ActionType
        
        ''' <summary>
        ''' Top, Left, Height and Width are kept as text, not numbers, so a size keeps its unit
        ''' suffix exactly as written; nothing in this class parses or checks it, and any string
        ''' passes through unchanged.
        ''' </summary>
        Private topField As String
        
        Private leftField As String
        
        Private heightField As String
        
        Private widthField As String
        
        ''' <summary>
        ''' ZIndex is an unsigned integer and cannot be Nothing, so zero is both the default and a
        ''' real value; the flag below is what tells an absent ZIndex apart from an explicit 0.
        ''' </summary>
        Private zIndexField As UInteger
        
        ''' <summary>
        ''' Paired with ZIndex: the serializer writes ZIndex only when this is True. Example:
        ''' setting ZIndex = 3 alone writes no ZIndex element; ZIndex = 3 with ZIndexSpecified =
        ''' True writes it. Reading a document that contains ZIndex sets both.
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
        ''' Booleans need the same pairing because False is both the default and a legal value:
        ''' KeepTogether = False with its flag False writes nothing, while with the flag True it
        ''' writes an explicit false.
        ''' </summary>
        Private keepTogetherField As Boolean
        
        Private keepTogetherFieldSpecified As Boolean
        
        Private noRowsField As String
        
        Private dataSetNameField As String
        
        Private pageBreakAtStartField As Boolean
        
        Private pageBreakAtStartFieldSpecified As Boolean
        
        Private pageBreakAtEndField As Boolean
        
        Private pageBreakAtEndFieldSpecified As Boolean
        
        ''' <summary>
        ''' Filters, columns and groups are arrays of child objects; a Nothing array means the
        ''' wrapper element is not written at all.
        ''' </summary>
        Private filtersField() As FilterType
        
        Private tableColumnsField() As TableColumnType
        
        ''' <summary>
        ''' Header, Details and Footer are single optional sections held by reference; each is
        ''' written only when it is not Nothing.
        ''' </summary>
        Private headerField As HeaderType
        
        Private tableGroupsField() As TableGroupType
        
        Private detailsField As DetailsType
        
        Private footerField As FooterType
        
        Private fillPageField As Boolean
        
        Private fillPageFieldSpecified As Boolean
        
        Private dataElementNameField As String
        
        ''' <summary>
        ''' DataElementOutput is an enumeration, so like the numeric and Boolean fields it cannot be
        ''' Nothing and relies on its Specified partner; its default value is written only when
        ''' DataElementOutputSpecified is True.
        ''' </summary>
        Private dataElementOutputField As TableTypeDataElementOutput
        
        Private dataElementOutputFieldSpecified As Boolean
        
        Private detailDataElementNameField As String
        
        Private detailDataCollectionNameField As String
        
        Private detailDataElementOutputField As TableTypeDetailDataElementOutput
        
        Private detailDataElementOutputFieldSpecified As Boolean
        
        ''' <summary>
        ''' The table's name is the only TableType value written as an XML attribute rather than a
        ''' child element; see Name.
        ''' </summary>
        Private nameField As String
        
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
        
        ''' <summary>
        ''' DataType normalizedString tells the serializer which schema type the element has; the
        ''' property stays a plain String and stores the value as given.
        ''' </summary>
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
        ''' Accepts any UInteger without checking; the value reaches the XML only together with
        ''' ZIndexSpecified.
        ''' </summary>
        Public Property ZIndex() As UInteger
            Get
                Return Me.zIndexField
            End Get
            Set
                Me.zIndexField = value
            End Set
        End Property
        
        ''' <summary>
        ''' XmlIgnore keeps the flag itself out of the XML; the serializer still finds it by the
        ''' name pattern of the property name plus Specified, so renaming either ZIndex or
        ''' ZIndexSpecified breaks the pairing.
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
        
        Public Property RepeatWith() As String
            Get
                Return Me.repeatWithField
            End Get
            Set
                Me.repeatWithField = value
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
        ''' Setting KeepTogether = True does not by itself cause output; KeepTogetherSpecified must
        ''' also be set.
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
        ''' PageBreakAtStart and PageBreakAtEnd are independent settings, each with its own flag:
        ''' PageBreakAtStart = True with PageBreakAtStartSpecified still False omits the element
        ''' entirely.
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
        ''' XmlArrayItem makes the array a wrapper element named after the property with one child
        ''' per item: two filters are written as a Filters element holding two Filter elements.
        ''' IsNullable False means a Nothing entry produces no child, so the count read back can be
        ''' smaller than the count written.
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
        ''' Same wrapper pattern with TableColumn children; items are written in array order, and
        ''' each TableColumnType carries only a width and a visibility.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute("TableColumn", IsNullable:=false)>  _
        Public Property TableColumns() As TableColumnType()
            Get
                Return Me.tableColumnsField
            End Get
            Set
                Me.tableColumnsField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Assigning Nothing drops the whole header element, rows included.
        ''' </summary>
        Public Property Header() As HeaderType
            Get
                Return Me.headerField
            End Get
            Set
                Me.headerField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Same wrapper pattern with TableGroup children, written in array order.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute("TableGroup", IsNullable:=false)>  _
        Public Property TableGroups() As TableGroupType()
            Get
                Return Me.tableGroupsField
            End Get
            Set
                Me.tableGroupsField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Details and Footer follow the same rule as Header: present in the XML only when not
        ''' Nothing.
        ''' </summary>
        Public Property Details() As DetailsType
            Get
                Return Me.detailsField
            End Get
            Set
                Me.detailsField = value
            End Set
        End Property
        
        Public Property Footer() As FooterType
            Get
                Return Me.footerField
            End Get
            Set
                Me.footerField = value
            End Set
        End Property
        
        ''' <summary>
        ''' FillPage follows the Boolean-plus-flag pattern; without FillPageSpecified = True neither
        ''' True nor False is written.
        ''' </summary>
        Public Property FillPage() As Boolean
            Get
                Return Me.fillPageField
            End Get
            Set
                Me.fillPageField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property FillPageSpecified() As Boolean
            Get
                Return Me.fillPageFieldSpecified
            End Get
            Set
                Me.fillPageFieldSpecified = value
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
        ''' The enumeration value is stored unchecked; it is written only together with
        ''' DataElementOutputSpecified.
        ''' </summary>
        Public Property DataElementOutput() As TableTypeDataElementOutput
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
        ''' DetailDataElementName and DetailDataCollectionName are plain strings, so Nothing omits
        ''' them and no flag is involved.
        ''' </summary>
        Public Property DetailDataElementName() As String
            Get
                Return Me.detailDataElementNameField
            End Get
            Set
                Me.detailDataElementNameField = value
            End Set
        End Property
        
        Public Property DetailDataCollectionName() As String
            Get
                Return Me.detailDataCollectionNameField
            End Get
            Set
                Me.detailDataCollectionNameField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Same enumeration-plus-flag pattern as DataElementOutput, controlled by
        ''' DetailDataElementOutputSpecified.
        ''' </summary>
        Public Property DetailDataElementOutput() As TableTypeDetailDataElementOutput
            Get
                Return Me.detailDataElementOutputField
            End Get
            Set
                Me.detailDataElementOutputField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property DetailDataElementOutputSpecified() As Boolean
            Get
                Return Me.detailDataElementOutputFieldSpecified
            End Get
            Set
                Me.detailDataElementOutputFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' XmlAttribute writes Name on the table element itself rather than as a child element; a
        ''' Nothing value omits the attribute.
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
    
    ''' <summary>
    ''' One column of a table: its width as text and its visibility; Width follows the same
    ''' text-size rule as TableType's sizes.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>  _
    Public Class TableColumnType
        
        Private widthField As String
        
        Private visibilityField As VisibilityType
        
        ''' <summary>
        ''' Width is written as an element only when not Nothing; no unit check is made here.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="normalizedString")>  _
        Public Property Width() As String
            Get
                Return Me.widthField
            End Get
            Set
                Me.widthField = value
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
    End Class
    
    ''' <summary>
    ''' A table header: its rows plus whether it repeats on each new page, with the repeat setting
    ''' in the Boolean-plus-flag pattern.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>  _
    Public Class HeaderType
        
        Private tableRowsField() As TableRowType
        
        Private repeatOnNewPageField As Boolean
        
        Private repeatOnNewPageFieldSpecified As Boolean
        
        ''' <summary>
        ''' Written as a TableRows element holding one TableRow per non-Nothing item, in array
        ''' order.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute("TableRow", IsNullable:=false)>  _
        Public Property TableRows() As TableRowType()
            Get
                Return Me.tableRowsField
            End Get
            Set
                Me.tableRowsField = value
            End Set
        End Property
        
        ''' <summary>
        ''' RepeatOnNewPage reaches the XML only when RepeatOnNewPageSpecified is True; with the
        ''' flag False the element is left out whatever the value.
        ''' </summary>
        Public Property RepeatOnNewPage() As Boolean
            Get
                Return Me.repeatOnNewPageField
            End Get
            Set
                Me.repeatOnNewPageField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Flag partner for RepeatOnNewPage, found by the same Specified naming pattern; it is set
        ''' by the serializer when the element is read.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property RepeatOnNewPageSpecified() As Boolean
            Get
                Return Me.repeatOnNewPageFieldSpecified
            End Get
            Set
                Me.repeatOnNewPageFieldSpecified = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' One row of cells, with the row's height as text and its visibility; cells are written as
    ''' TableCells holding TableCell elements in array order.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>  _
    Public Class TableRowType
        
        Private tableCellsField() As TableCellType
        
        Private heightField As String
        
        Private visibilityField As VisibilityType
        
        <System.Xml.Serialization.XmlArrayItemAttribute("TableCell", IsNullable:=false)>  _
        Public Property TableCells() As TableCellType()
            Get
                Return Me.tableCellsField
            End Get
            Set
                Me.tableCellsField = value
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
        
        Public Property Visibility() As VisibilityType
            Get
                Return Me.visibilityField
            End Get
            Set
                Me.visibilityField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' A cell holds a mixed list of report items and an optional column span.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>  _
    Public Class TableCellType
        
        ''' <summary>
        ''' Typed as Object because the list mixes item kinds; the attributes on ReportItems decide
        ''' which element name goes with which class.
        ''' </summary>
        Private reportItemsField() As Object
        
        Private colSpanField As UInteger
        
        Private colSpanFieldSpecified As Boolean
        
        ''' <summary>
        ''' Each XmlArrayItem maps an element name to a class: on reading, a Textbox child becomes a
        ''' TextboxType and a Table child a TableType, so tables nest inside cells to any depth; on
        ''' writing, the element name is chosen from each item's runtime type, and an item of a
        ''' class not listed here makes serialization fail.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute("Textbox", GetType(TextboxType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Rectangle", GetType(RectangleType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Line", GetType(LineType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Image", GetType(ImageType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Matrix", GetType(MatrixType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("List", GetType(ListType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Table", GetType(TableType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Chart", GetType(ChartType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("CustomReportItem", GetType(CustomReportItemType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Subreport", GetType(SubreportType), IsNullable:=false)>  _
        Public Property ReportItems() As Object()
            Get
                Return Me.reportItemsField
            End Get
            Set
                Me.reportItemsField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Stores any UInteger, including 0, unchecked. Example: ColSpan = 2 with ColSpanSpecified
        ''' True writes a ColSpan of 2; without the flag nothing is written, and reading that XML
        ''' back leaves ColSpanSpecified False.
        ''' </summary>
        Public Property ColSpan() As UInteger
            Get
                Return Me.colSpanField
            End Get
            Set
                Me.colSpanField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Flag partner for ColSpan, found by the Specified naming pattern; a reader should consult
        ''' it before trusting ColSpan, since 0 is also the unset default.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ColSpanSpecified() As Boolean
            Get
                Return Me.colSpanFieldSpecified
            End Get
            Set
                Me.colSpanFieldSpecified = value
            End Set
        End Property
    End Class
    
End Namespace
