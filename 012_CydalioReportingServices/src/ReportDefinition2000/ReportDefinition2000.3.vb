' Maps part of a report-definition XML schema onto plain classes that XmlSerializer can read and
' write, each bound by XmlTypeAttribute to the same reporting namespace. Each public property
' reads or writes one private field with no checks, copying or defaults, so every rule about valid
' content comes from the XML being read or from the caller. Nesting follows the schema: a row
' grouping holds static rows, and a matrix row holds matrix cells. Subtotals, static rows, static
' columns and matrix cells each carry a mixed ReportItems list. Valid and default parameter values
' can come from a DataSetReference or from literal values listed in the XML.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace ReportDefinition2000
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>  _
    Public Class SubtotalType
        
        ''' <summary>
        ''' Holds report items of mixed classes, which is why the element type is Object; the
        ''' XmlArrayItem attributes on ReportItems decide which child element name maps to which
        ''' class. For example, on reading, a Textbox child becomes a TextboxType entry, and on
        ''' writing, a TextboxType entry becomes a Textbox element. An entry whose runtime class is
        ''' not one of the ten listed makes the serializer throw when writing.
        ''' </summary>
        Private reportItemsField() As Object
        
        ''' <summary>
        ''' Style is a reference type, so Nothing is enough to mark it absent: it is left out when
        ''' writing and stays Nothing after reading XML without it.
        ''' </summary>
        Private styleField As StyleType
        
        ''' <summary>
        ''' Position is an enum, a value type that can never be Nothing, so an unset field still
        ''' holds the enum's default value; the separate flag below is what tells "absent" apart
        ''' from "set".
        ''' </summary>
        Private positionField As SubtotalTypePosition
        
        ''' <summary>
        ''' XmlSerializer pairs this flag with Position through the PositionSpecified name. While it
        ''' is False, Position is not written at all, and on reading it becomes True only when the
        ''' Position element was present.
        ''' </summary>
        Private positionFieldSpecified As Boolean
        
        Private dataElementNameField As String
        
        ''' <summary>
        ''' Same value-type situation as Position: DataElementOutput always holds some enum value,
        ''' so only dataElementOutputFieldSpecified shows whether the XML carried it.
        ''' </summary>
        Private dataElementOutputField As SubtotalTypeDataElementOutput
        
        Private dataElementOutputFieldSpecified As Boolean
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayItemAttribute("Chart", GetType(ChartType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Subreport", GetType(SubreportType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Line", GetType(LineType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Image", GetType(ImageType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("List", GetType(ListType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Table", GetType(TableType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Matrix", GetType(MatrixType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Textbox", GetType(TextboxType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("CustomReportItem", GetType(CustomReportItemType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Rectangle", GetType(RectangleType), IsNullable:=false)>  _
        Public Property ReportItems() As Object()
            Get
                ' Returns the stored array itself, not a copy, so a caller that replaces an entry
                ' changes this object's content as well.
                Return Me.reportItemsField
            End Get
            Set
                ' Keeps the given array reference as it is. Nothing makes the serializer skip the
                ' ReportItems wrapper element, while an empty array writes the wrapper with no
                ' children.
                Me.reportItemsField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Style() As StyleType
            Get
                Return Me.styleField
            End Get
            Set
                Me.styleField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Position() As SubtotalTypePosition
            Get
                Return Me.positionField
            End Get
            Set
                ' Assigning Position does not touch PositionSpecified; a caller who sets only
                ' Position gets no Position element in the written XML.
                Me.positionField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property PositionSpecified() As Boolean
            Get
                ' XmlIgnore keeps the flag itself out of the XML, while the serializer still
                ' consults it through the naming convention.
                Return Me.positionFieldSpecified
            End Get
            Set
                Me.positionFieldSpecified = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property DataElementName() As String
            Get
                ' A Nothing name leaves the DataElementName element out when writing, and reading
                ' XML without that element leaves this Nothing.
                Return Me.dataElementNameField
            End Get
            Set
                Me.dataElementNameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property DataElementOutput() As SubtotalTypeDataElementOutput
            Get
                Return Me.dataElementOutputField
            End Get
            Set
                ' As with Position, setting this value alone does not make it appear in the
                ' output; DataElementOutputSpecified must also be True.
                Me.dataElementOutputField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property DataElementOutputSpecified() As Boolean
            Get
                Return Me.dataElementOutputFieldSpecified
            End Get
            Set
                Me.dataElementOutputFieldSpecified = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>  _
    Public Class StaticColumnType
        
        ''' <summary>
        ''' Accepts the same ten item element names as SubtotalType, only listed in another order.
        ''' Mapping goes by element name, so the order of the attributes does not change which class
        ''' an element becomes.
        ''' </summary>
        Private reportItemsField() As Object
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayItemAttribute("Chart", GetType(ChartType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("CustomReportItem", GetType(CustomReportItemType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Image", GetType(ImageType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Line", GetType(LineType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Rectangle", GetType(RectangleType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("List", GetType(ListType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Textbox", GetType(TextboxType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Matrix", GetType(MatrixType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Subreport", GetType(SubreportType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Table", GetType(TableType), IsNullable:=false)>  _
        Public Property ReportItems() As Object()
            Get
                Return Me.reportItemsField
            End Get
            Set
                Me.reportItemsField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>  _
    Public Class RowGroupingType
        
        ''' <summary>
        ''' Width is kept as schema normalizedString text. The class neither parses nor checks the
        ''' size, so any unit handling is left to whatever code reads it.
        ''' </summary>
        Private widthField As String
        
        ''' <summary>
        ''' DynamicRows and StaticRows are independent fields, and nothing here stops both from
        ''' being set or both from being left Nothing.
        ''' </summary>
        Private dynamicRowsField As DynamicColumnsRowsType
        
        ''' <summary>
        ''' Each StaticRow child inside the StaticRows wrapper becomes one StaticRowType entry, in
        ''' document order. With three StaticRow elements, this holds a three-entry array.
        ''' </summary>
        Private staticRowsField() As StaticRowType
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="normalizedString")>  _
        Public Property Width() As String
            Get
                Return Me.widthField
            End Get
            Set
                Me.widthField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property DynamicRows() As DynamicColumnsRowsType
            Get
                Return Me.dynamicRowsField
            End Get
            Set
                Me.dynamicRowsField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayItemAttribute("StaticRow", IsNullable:=false)>  _
        Public Property StaticRows() As StaticRowType()
            Get
                ' Hands out the live array, so changes the caller makes to its entries show up the
                ' next time this object is serialized.
                Return Me.staticRowsField
            End Get
            Set
                Me.staticRowsField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>  _
    Public Class StaticRowType
        
        ''' <summary>
        ''' Takes the same ten report item classes as the other ReportItems lists. A Table or Matrix
        ''' entry can itself contain further rows and cells, so a tree read from XML can nest to any
        ''' depth.
        ''' </summary>
        Private reportItemsField() As Object
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayItemAttribute("Line", GetType(LineType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Table", GetType(TableType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Matrix", GetType(MatrixType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Rectangle", GetType(RectangleType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Image", GetType(ImageType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("List", GetType(ListType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Subreport", GetType(SubreportType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Chart", GetType(ChartType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("CustomReportItem", GetType(CustomReportItemType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Textbox", GetType(TextboxType), IsNullable:=false)>  _
        Public Property ReportItems() As Object()
            Get
                Return Me.reportItemsField
            End Get
            Set
                Me.reportItemsField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>  _
    Public Class MatrixRowType
        
        ''' <summary>
        ''' Height is stored as unparsed text in the same way as Width on the grouping and column
        ''' classes.
        ''' </summary>
        Private heightField As String
        
        ''' <summary>
        ''' Each MatrixCell child becomes one entry in document order. The class does not compare
        ''' the number of cells with any column count, so a mismatch passes through reading and
        ''' writing unchanged.
        ''' </summary>
        Private matrixCellsField() As MatrixCellType
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="normalizedString")>  _
        Public Property Height() As String
            Get
                Return Me.heightField
            End Get
            Set
                Me.heightField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayItemAttribute("MatrixCell", IsNullable:=false)>  _
        Public Property MatrixCells() As MatrixCellType()
            Get
                ' Returns the array reference itself; resizing it means assigning a new array
                ' through the setter.
                Return Me.matrixCellsField
            End Get
            Set
                Me.matrixCellsField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>  _
    Public Class MatrixCellType
        
        ''' <summary>
        ''' A cell's items use the same name-to-class mapping as the other lists. Because Matrix is
        ''' one of the accepted types, a cell may contain another matrix.
        ''' </summary>
        Private reportItemsField() As Object
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayItemAttribute("Line", GetType(LineType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Matrix", GetType(MatrixType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("CustomReportItem", GetType(CustomReportItemType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Rectangle", GetType(RectangleType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("List", GetType(ListType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Image", GetType(ImageType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Chart", GetType(ChartType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Textbox", GetType(TextboxType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Subreport", GetType(SubreportType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Table", GetType(TableType), IsNullable:=false)>  _
        Public Property ReportItems() As Object()
            Get
                Return Me.reportItemsField
            End Get
            Set
                Me.reportItemsField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>  _
    Public Class MatrixColumnType
        
        ''' <summary>
        ''' Width is the only member, so a column carries its size text and nothing else.
        ''' </summary>
        Private widthField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="normalizedString")>  _
        Public Property Width() As String
            Get
                Return Me.widthField
            End Get
            Set
                Me.widthField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>  _
    Public Class ParameterValueType
        
        ''' <summary>
        ''' Value and Label are both plain strings. Either may be Nothing, in which case that
        ''' element is left out, and the class does not require Label to differ from Value.
        ''' </summary>
        Private valueField As String
        
        Private labelField As String
        
        '''<remarks/>
        Public Property Value() As String
            Get
                Return Me.valueField
            End Get
            Set
                Me.valueField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Label() As String
            Get
                Return Me.labelField
            End Get
            Set
                Me.labelField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>  _
    Public Class ValidValuesType
        
        ''' <summary>
        ''' Valid values may be described either through a data set reference or through literal
        ''' ParameterValues. Both fields exist side by side, and the class leaves it to the caller
        ''' or the XML to fill only the intended one.
        ''' </summary>
        Private dataSetReferenceField As DataSetReferenceType
        
        ''' <summary>
        ''' Each ParameterValue child becomes one ParameterValueType in document order. Duplicate
        ''' values are kept as they are, since nothing here checks for them.
        ''' </summary>
        Private parameterValuesField() As ParameterValueType
        
        '''<remarks/>
        Public Property DataSetReference() As DataSetReferenceType
            Get
                Return Me.dataSetReferenceField
            End Get
            Set
                Me.dataSetReferenceField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayItemAttribute("ParameterValue", IsNullable:=false)>  _
        Public Property ParameterValues() As ParameterValueType()
            Get
                ' Returns the array as stored, so it is Nothing when the XML had no
                ' ParameterValues wrapper.
                Return Me.parameterValuesField
            End Get
            Set
                Me.parameterValuesField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>  _
    Public Class DataSetReferenceType
        
        ''' <summary>
        ''' DataSetName, ValueField and LabelField are stored as text only; nothing in this class
        ''' looks them up or checks that they exist.
        ''' </summary>
        Private dataSetNameField As String
        
        Private valueFieldField As String
        
        Private labelFieldField As String
        
        '''<remarks/>
        Public Property DataSetName() As String
            Get
                ' A Nothing DataSetName is written as a missing element, not as an empty one.
                Return Me.dataSetNameField
            End Get
            Set
                Me.dataSetNameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ValueField() As String
            Get
                Return Me.valueFieldField
            End Get
            Set
                Me.valueFieldField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property LabelField() As String
            Get
                Return Me.labelFieldField
            End Get
            Set
                Me.labelFieldField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>  _
    Public Class DefaultValueType
        
        ''' <summary>
        ''' Like ValidValuesType, a default can point at a data set or list literal values, and this
        ''' class lets both be filled at once.
        ''' </summary>
        Private dataSetReferenceField As DataSetReferenceType
        
        ''' <summary>
        ''' Defaults are plain strings, with no conversion to the parameter's data type. Each Value
        ''' child inside the Values wrapper becomes one entry, so two Value elements give a
        ''' two-string array.
        ''' </summary>
        Private valuesField() As String
        
        '''<remarks/>
        Public Property DataSetReference() As DataSetReferenceType
            Get
                Return Me.dataSetReferenceField
            End Get
            Set
                Me.dataSetReferenceField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayItemAttribute("Value", IsNullable:=false)>  _
        Public Property Values() As String()
            Get
                ' Returns the stored array without copying it; a caller editing an entry edits
                ' this object's defaults.
                Return Me.valuesField
            End Get
            Set
                ' Stores the reference as given. Nothing omits the Values wrapper when writing,
                ' and an empty array writes the wrapper with no Value children.
                Me.valuesField = value
            End Set
        End Property
    End Class
    
End Namespace
