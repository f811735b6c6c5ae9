' Holds one list report item of a report definition as a plain data object that XmlSerializer
' reads from and writes to the report definition namespace declared on the class. Each public
' property wraps one private field with no logic, so all behavior comes from the serialization
' attributes: most properties become child elements, Name becomes an XML attribute, and the arrays
' become wrapper elements with typed items. Each value-type property is paired with an ignored
' Boolean flag that the serializer checks before writing the element and sets when it reads one.
' ReportItems accepts ListType, so lists can nest inside lists to any depth.
#Region "Namespaces and Compilation Options"

Option Strict On
Option Explicit On
Option Infer Off

Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Xml.Serialization 

#End Region ' Namespaces and Compilation Options

Namespace ReportDefinition2000

    ''' <summary>
    ''' XmlType binds this class to the declared namespace, so when reading, only elements in that
    ''' namespace are matched to these properties; elements from other namespaces are skipped rather
    ''' than raising errors.
    ''' </summary>
    <GeneratedCodeAttribute("xsd", "2.0.50727.3038"),  _
     SerializableAttribute(),  _
     DebuggerStepThroughAttribute(),  _
     DesignerCategoryAttribute("code"),  _
     XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>  _
    Public Class ListType 

        ''' <summary>
        ''' Reference-typed fields such as this stay Nothing until set, and a Nothing value is left
        ''' out of the written XML entirely.
        ''' </summary>
        Private styleField As StyleType

        Private actionField As ActionType

        ''' <summary>
        ''' Position and size values are kept as raw text; nothing here parses units or checks the
        ''' format, so a malformed size passes through unchanged.
        ''' </summary>
        Private topField As String

        Private leftField As String

        Private heightField As String

        Private widthField As String

        ''' <summary>
        ''' UInteger cannot be negative, and its default of 0 is indistinguishable from an explicit
        ''' 0 without the flag below.
        ''' </summary>
        Private zIndexField As UInteger

        ''' <summary>
        ''' Records whether ZIndex is present in the XML, because a value type cannot be Nothing to
        ''' signal absence.
        ''' </summary>
        Private zIndexFieldSpecified As Boolean

        Private visibilityField As VisibilityType

        Private toolTipField As String

        Private labelField As String

        Private linkToChildField As String

        Private bookmarkField As String

        Private repeatWithField As String

        Private customField As CustomType

        Private keepTogetherField As Boolean

        Private keepTogetherFieldSpecified As Boolean

        Private noRowsField As String

        Private dataSetNameField As String

        Private pageBreakAtStartField As Boolean

        Private pageBreakAtStartFieldSpecified As Boolean

        Private pageBreakAtEndField As Boolean

        Private pageBreakAtEndFieldSpecified As Boolean

        ''' <summary>
        ''' Arrays are returned by reference from their properties, so a caller that edits an
        ''' element of the returned array changes this object too.
        ''' </summary>
        Private filtersField() As FilterType

        Private groupingField As GroupingType

        Private sortingField() As SortByType

        ''' <summary>
        ''' Declared as Object so it can hold any of the item types listed on ReportItems; Option
        ''' Strict On means callers must cast each element explicitly.
        ''' </summary>
        Private reportItemsField() As Object

        Private fillPageField As Boolean

        Private fillPageFieldSpecified As Boolean

        Private dataInstanceNameField As String

        Private dataInstanceElementOutputField As ListTypeDataInstanceElementOutput

        Private dataInstanceElementOutputFieldSpecified As Boolean

        Private dataElementNameField As String

        Private dataElementOutputField As ListTypeDataElementOutput

        Private dataElementOutputFieldSpecified As Boolean

        Private nameField As String

        ''' <summary>
        ''' Returns Nothing until a style is assigned or read from XML.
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
        ''' The DataType marks the element as a schema normalizedString for consumers of the XML;
        ''' the accessors themselves do not remove tabs or line breaks.
        ''' </summary>
        <XmlElementAttribute(DataType:="normalizedString")>  _
        Public Property Top() As String
            Get
                Return Me.topField
            End Get
            Set(ByVal value As String)
                Me.topField = value
            End Set
        End Property

        <XmlElementAttribute(DataType:="normalizedString")>  _
        Public Property Left() As String
            Get
                Return Me.leftField
            End Get
            Set(ByVal value As String)
                Me.leftField = value
            End Set
        End Property

        <XmlElementAttribute(DataType:="normalizedString")>  _
        Public Property Height() As String
            Get
                Return Me.heightField
            End Get
            Set(ByVal value As String)
                Me.heightField = value
            End Set
        End Property

        <XmlElementAttribute(DataType:="normalizedString")>  _
        Public Property Width() As String
            Get
                Return Me.widthField
            End Get
            Set(ByVal value As String)
                Me.widthField = value
            End Set
        End Property

        ''' <summary>
        ''' Setting ZIndex alone does not put it in the output: with ZIndex = 3 and ZIndexSpecified
        ''' False no ZIndex element is written, and only after ZIndexSpecified is True does the
        ''' value 3 appear.
        ''' </summary>
        Public Property ZIndex() As UInteger
            Get
                Return Me.zIndexField
            End Get
            Set(ByVal value As UInteger)
                Me.zIndexField = value
            End Set
        End Property

        ''' <summary>
        ''' XmlIgnore keeps the flag out of the XML itself; when reading, the serializer sets it
        ''' True only if a ZIndex element was present, leaving it False otherwise.
        ''' </summary>
        <XmlIgnoreAttribute()>  _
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

        ''' <summary>
        ''' Because False is also the default, only KeepTogetherSpecified tells an explicit False
        ''' apart from an absent element.
        ''' </summary>
        Public Property KeepTogether() As Boolean
            Get
                Return Me.keepTogetherField
            End Get
            Set(ByVal value As Boolean)
                Me.keepTogetherField = value
            End Set
        End Property

        ''' <summary>
        ''' Must be set True alongside KeepTogether for that value to be written.
        ''' </summary>
        <XmlIgnoreAttribute()>  _
        Public Property KeepTogetherSpecified() As Boolean
            Get
                Return Me.keepTogetherFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.keepTogetherFieldSpecified = value
            End Set
        End Property

        Public Property NoRows() As String
            Get
                Return Me.noRowsField
            End Get
            Set(ByVal value As String)
                Me.noRowsField = value
            End Set
        End Property

        ''' <summary>
        ''' Holds the dataset name as plain text; nothing here checks that a dataset with this name
        ''' exists.
        ''' </summary>
        Public Property DataSetName() As String
            Get
                Return Me.dataSetNameField
            End Get
            Set(ByVal value As String)
                Me.dataSetNameField = value
            End Set
        End Property

        ''' <summary>
        ''' Same presence rule as ZIndex: written only when PageBreakAtStartSpecified is True.
        ''' </summary>
        Public Property PageBreakAtStart() As Boolean
            Get
                Return Me.pageBreakAtStartField
            End Get
            Set(ByVal value As Boolean)
                Me.pageBreakAtStartField = value
            End Set
        End Property

        <XmlIgnoreAttribute()>  _
        Public Property PageBreakAtStartSpecified() As Boolean
            Get
                Return Me.pageBreakAtStartFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.pageBreakAtStartFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Independent of PageBreakAtStart; each has its own flag, so either can be written without
        ''' the other.
        ''' </summary>
        Public Property PageBreakAtEnd() As Boolean
            Get
                Return Me.pageBreakAtEndField
            End Get
            Set(ByVal value As Boolean)
                Me.pageBreakAtEndField = value
            End Set
        End Property

        <XmlIgnoreAttribute()>  _
        Public Property PageBreakAtEndSpecified() As Boolean
            Get
                Return Me.pageBreakAtEndFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.pageBreakAtEndFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Written as a Filters wrapper holding one Filter element per entry; a Nothing array omits
        ''' the wrapper, while an empty array writes an empty Filters element, and Nothing entries
        ''' are skipped because IsNullable is False.
        ''' </summary>
        <XmlArrayItemAttribute("Filter", IsNullable:=false)>  _
        Public Property Filters() As FilterType()
            Get
                Return Me.filtersField
            End Get
            Set(ByVal value() As FilterType)
                Me.filtersField = value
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
        ''' Same wrapper layout as Filters, with one SortBy element per entry.
        ''' </summary>
        <XmlArrayItemAttribute("SortBy", IsNullable:=false)>  _
        Public Property Sorting() As SortByType()
            Get
                Return Me.sortingField
            End Get
            Set(ByVal value() As SortByType)
                Me.sortingField = value
            End Set
        End Property

        ''' <summary>
        ''' Each element's runtime type picks its XML name, for example a TableType instance is
        ''' written as Table, and when reading each element name is mapped back to its type; an
        ''' object of a type not listed here makes serialization fail with
        ''' InvalidOperationException.
        ''' </summary>
        <XmlArrayItemAttribute("Textbox", GetType(TextboxType), IsNullable:=false),  _
         XmlArrayItemAttribute("Rectangle", GetType(RectangleType), IsNullable:=false),  _
         XmlArrayItemAttribute("CustomReportItem", GetType(CustomReportItemType), IsNullable:=false),  _
         XmlArrayItemAttribute("Table", GetType(TableType), IsNullable:=false),  _
         XmlArrayItemAttribute("Image", GetType(ImageType), IsNullable:=false),  _
         XmlArrayItemAttribute("List", GetType(ListType), IsNullable:=false),  _
         XmlArrayItemAttribute("Subreport", GetType(SubreportType), IsNullable:=false),  _
         XmlArrayItemAttribute("Matrix", GetType(MatrixType), IsNullable:=false),  _
         XmlArrayItemAttribute("Chart", GetType(ChartType), IsNullable:=false),  _
         XmlArrayItemAttribute("Line", GetType(LineType), IsNullable:=false)>  _
        Public Property ReportItems() As Object()
            Get
                Return Me.reportItemsField
            End Get
            Set(ByVal value() As Object)
                Me.reportItemsField = value
            End Set
        End Property

        ''' <summary>
        ''' Written only when FillPageSpecified is True, like the other Boolean settings.
        ''' </summary>
        Public Property FillPage() As Boolean
            Get
                Return Me.fillPageField
            End Get
            Set(ByVal value As Boolean)
                Me.fillPageField = value
            End Set
        End Property

        <XmlIgnoreAttribute()>  _
        Public Property FillPageSpecified() As Boolean
            Get
                Return Me.fillPageFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.fillPageFieldSpecified = value
            End Set
        End Property

        Public Property DataInstanceName() As String
            Get
                Return Me.dataInstanceNameField
            End Get
            Set(ByVal value As String)
                Me.dataInstanceNameField = value
            End Set
        End Property

        ''' <summary>
        ''' An enum whose unset value is its zero member, so DataInstanceElementOutputSpecified
        ''' decides whether that value is written at all.
        ''' </summary>
        Public Property DataInstanceElementOutput() As ListTypeDataInstanceElementOutput
            Get
                Return Me.dataInstanceElementOutputField
            End Get
            Set(ByVal value As ListTypeDataInstanceElementOutput)
                Me.dataInstanceElementOutputField = value
            End Set
        End Property

        ''' <summary>
        ''' Set True by the serializer when the element is read; callers setting the value must also
        ''' set this flag for it to be written.
        ''' </summary>
        <XmlIgnoreAttribute()>  _
        Public Property DataInstanceElementOutputSpecified() As Boolean
            Get
                Return Me.dataInstanceElementOutputFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.dataInstanceElementOutputFieldSpecified = value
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
        ''' Follows the same presence rule as DataInstanceElementOutput, through its own flag.
        ''' </summary>
        Public Property DataElementOutput() As ListTypeDataElementOutput
            Get
                Return Me.dataElementOutputField
            End Get
            Set(ByVal value As ListTypeDataElementOutput)
                Me.dataElementOutputField = value
            End Set
        End Property

        <XmlIgnoreAttribute()>  _
        Public Property DataElementOutputSpecified() As Boolean
            Get
                Return Me.dataElementOutputFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.dataElementOutputFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Serialized as an attribute on the list element rather than as a child element, so it
        ''' appears on the element's opening tag.
        ''' </summary>
        <XmlAttributeAttribute(DataType:="normalizedString")>  _
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set(ByVal value As String)
                Me.nameField = value
            End Set
        End Property
    End Class

End Namespace
