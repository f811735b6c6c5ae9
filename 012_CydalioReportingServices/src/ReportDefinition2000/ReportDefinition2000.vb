' Defines classes that map a matrix report item and its corner area to and from report-definition
' XML through XmlSerializer, using the XML namespace declared on each type. Each property only
' reads or writes a private backing field, so a read returns exactly the value last set and the
' classes do no checking. For value-typed optional members, a paired Boolean flag decides whether
' the element is written or was present, so the caller must set that flag along with the value.
' The corner holds report items of mixed types, including nested matrices, so matrix and corner
' graphs can nest to any depth.
Option Strict Off
Option Explicit On

Imports System
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace ReportDefinition2000

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>  _
    Public Class MatrixType

        ''' <summary>
        ''' Stays Nothing until assigned or read from XML, and a Nothing reference element is left
        ''' out of the output rather than written empty.
        ''' </summary>
        Private styleField As StyleType

        Private actionField As ActionType

        ''' <summary>
        ''' Position and size values are kept as text and never parsed, so whatever string the
        ''' caller assigns is what gets written.
        ''' </summary>
        Private topField As String

        Private leftField As String

        Private heightField As String

        Private widthField As String

        ''' <summary>
        ''' A UInt32 always holds some value (0 by default), so on its own it cannot show whether
        ''' the element exists in the XML; the flag below carries that.
        ''' </summary>
        Private zIndexField As UInt32

        ''' <summary>
        ''' Paired with zIndexField by the XmlSerializer naming rule of member name plus
        ''' "Specified". For example, setting ZIndex to 5 while this stays False writes no ZIndex
        ''' element at all; setting it True writes 5. On reading, a missing element leaves ZIndex at
        ''' 0 and this flag False, so "absent" and "explicitly 0" stay distinct.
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
        ''' Same value-and-flag pattern as ZIndex: a False here is written only when
        ''' keepTogetherFieldSpecified is True, otherwise the element is left out.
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
        ''' Array members serialize as a wrapper element holding one child per entry. Nothing leaves
        ''' out the wrapper, while an empty array writes an empty wrapper, and reading gives back
        ''' the same difference.
        ''' </summary>
        Private filtersField() As FilterType

        ''' <summary>
        ''' The one place in this file where another class refers back to MatrixType, through its
        ''' item list.
        ''' </summary>
        Private cornerField As CornerType

        ''' <summary>
        ''' The column and row grouping arrays hold the matrix's headers, and the matrix row and
        ''' column arrays hold its body; each is set on its own and nothing here checks that their
        ''' lengths agree.
        ''' </summary>
        Private columnGroupingsField() As ColumnGroupingType

        Private rowGroupingsField() As RowGroupingType

        Private matrixRowsField() As MatrixRowType

        Private matrixColumnsField() As MatrixColumnType

        ''' <summary>
        ''' Enum values start at their first member by default, so without the Specified flag a
        ''' default direction could not be told apart from one that was never set.
        ''' </summary>
        Private layoutDirectionField As MatrixTypeLayoutDirection

        Private layoutDirectionFieldSpecified As Boolean

        ''' <summary>
        ''' Uses the same UInt32-plus-flag scheme as zIndexField; a value assigned while the flag is
        ''' False is dropped when the object is serialized.
        ''' </summary>
        Private groupsBeforeRowHeadersField As UInt32

        Private groupsBeforeRowHeadersFieldSpecified As Boolean

        Private dataElementNameField As String

        Private dataElementOutputField As MatrixTypeDataElementOutput

        Private dataElementOutputFieldSpecified As Boolean

        Private cellDataElementNameField As String

        Private cellDataElementOutputField As MatrixTypeCellDataElementOutput

        Private cellDataElementOutputFieldSpecified As Boolean

        ''' <summary>
        ''' Unlike the other members, this one is written as an XML attribute on the Matrix element,
        ''' not as a child element.
        ''' </summary>
        Private nameField As String

        '''<remarks/>
        Public Property Style() As StyleType
            Get
                ' Returns the stored reference itself, so changes made through it show up in this
                ' matrix without a further set.
                Return Me.styleField
            End Get
            Set(ByVal value As StyleType)
                Me.styleField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Action() As ActionType
            Get
                Return Me.actionField
            End Get
            Set(ByVal value As ActionType)
                Me.actionField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="normalizedString")>  _
        Public Property Top() As String
            Get
                Return Me.topField
            End Get
            Set(ByVal value As String)
                Me.topField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="normalizedString")>  _
        Public Property Left() As String
            Get
                Return Me.leftField
            End Get
            Set(ByVal value As String)
                Me.leftField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="normalizedString")>  _
        Public Property Height() As String
            Get
                Return Me.heightField
            End Get
            Set(ByVal value As String)
                Me.heightField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="normalizedString")>  _
        Public Property Width() As String
            Get
                Return Me.widthField
            End Get
            Set(ByVal value As String)
                Me.widthField = value
            End Set
        End Property

        '''<remarks/>
        Public Property ZIndex() As UInt32
            Get
                ' Gives 0 when the element was missing from the read XML; check ZIndexSpecified to
                ' tell that case apart from a real 0.
                Return Me.zIndexField
            End Get
            Set(ByVal value As UInt32)
                ' Does not set ZIndexSpecified, so a caller that wants this value written has to
                ' set both properties.
                Me.zIndexField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ZIndexSpecified() As Boolean
            Get
                ' Marked XmlIgnore, so it is never written as an element of its own; the
                ' serializer uses it only to decide whether ZIndex is written.
                Return Me.zIndexFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                ' Setting this to False later drops ZIndex from the next serialization while
                ' keeping the stored value in memory.
                Me.zIndexFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        Public Property Visibility() As VisibilityType
            Get
                Return Me.visibilityField
            End Get
            Set(ByVal value As VisibilityType)
                Me.visibilityField = value
            End Set
        End Property

        '''<remarks/>
        Public Property ToolTip() As String
            Get
                Return Me.toolTipField
            End Get
            Set(ByVal value As String)
                Me.toolTipField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Label() As String
            Get
                Return Me.labelField
            End Get
            Set(ByVal value As String)
                Me.labelField = value
            End Set
        End Property

        '''<remarks/>
        Public Property LinkToChild() As String
            Get
                Return Me.linkToChildField
            End Get
            Set(ByVal value As String)
                Me.linkToChildField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Bookmark() As String
            Get
                Return Me.bookmarkField
            End Get
            Set(ByVal value As String)
                Me.bookmarkField = value
            End Set
        End Property

        '''<remarks/>
        Public Property RepeatWith() As String
            Get
                Return Me.repeatWithField
            End Get
            Set(ByVal value As String)
                Me.repeatWithField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Custom() As CustomType
            Get
                Return Me.customField
            End Get
            Set(ByVal value As CustomType)
                Me.customField = value
            End Set
        End Property

        '''<remarks/>
        Public Property KeepTogether() As Boolean
            Get
                ' With KeepTogetherSpecified False, this value is in memory only and leaves no
                ' trace in the written XML.
                Return Me.keepTogetherField
            End Get
            Set(ByVal value As Boolean)
                Me.keepTogetherField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property KeepTogetherSpecified() As Boolean
            Get
                Return Me.keepTogetherFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.keepTogetherFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        Public Property NoRows() As String
            Get
                Return Me.noRowsField
            End Get
            Set(ByVal value As String)
                Me.noRowsField = value
            End Set
        End Property

        '''<remarks/>
        Public Property DataSetName() As String
            Get
                Return Me.dataSetNameField
            End Get
            Set(ByVal value As String)
                Me.dataSetNameField = value
            End Set
        End Property

        '''<remarks/>
        Public Property PageBreakAtStart() As Boolean
            Get
                Return Me.pageBreakAtStartField
            End Get
            Set(ByVal value As Boolean)
                Me.pageBreakAtStartField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property PageBreakAtStartSpecified() As Boolean
            Get
                Return Me.pageBreakAtStartFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.pageBreakAtStartFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        Public Property PageBreakAtEnd() As Boolean
            Get
                Return Me.pageBreakAtEndField
            End Get
            Set(ByVal value As Boolean)
                Me.pageBreakAtEndField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property PageBreakAtEndSpecified() As Boolean
            Get
                Return Me.pageBreakAtEndFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.pageBreakAtEndFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlArrayItemAttribute("Filter", IsNullable:=False)>  _
        Public Property Filters() As FilterType()
            Get
                ' Hands back the live array, so replacing an entry changes this matrix, but
                ' resizing means assigning a new array through the setter.
                Return Me.filtersField
            End Get
            Set(ByVal value() As FilterType)
                Me.filtersField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Corner() As CornerType
            Get
                ' Nothing means no Corner element is written; a CornerType with a Nothing item
                ' list writes a Corner element with no ReportItems inside.
                Return Me.cornerField
            End Get
            Set(ByVal value As CornerType)
                Me.cornerField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlArrayItemAttribute("ColumnGrouping", IsNullable:=False)>  _
        Public Property ColumnGroupings() As ColumnGroupingType()
            Get
                ' Each entry is written as a ColumnGrouping child of the ColumnGroupings wrapper;
                ' IsNullable False means no nil-marked element is written for a Nothing entry.
                Return Me.columnGroupingsField
            End Get
            Set(ByVal value() As ColumnGroupingType)
                Me.columnGroupingsField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlArrayItemAttribute("RowGrouping", IsNullable:=False)>  _
        Public Property RowGroupings() As RowGroupingType()
            Get
                Return Me.rowGroupingsField
            End Get
            Set(ByVal value() As RowGroupingType)
                Me.rowGroupingsField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlArrayItemAttribute("MatrixRow", IsNullable:=False)>  _
        Public Property MatrixRows() As MatrixRowType()
            Get
                ' Entries are written as MatrixRow children in array order, and on reading they
                ' come back in document order.
                Return Me.matrixRowsField
            End Get
            Set(ByVal value() As MatrixRowType)
                Me.matrixRowsField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlArrayItemAttribute("MatrixColumn", IsNullable:=False)>  _
        Public Property MatrixColumns() As MatrixColumnType()
            Get
                ' Entries are written as MatrixColumn children; together with MatrixRows this
                ' holds the cell area, but neither setter compares counts against the other.
                Return Me.matrixColumnsField
            End Get
            Set(ByVal value() As MatrixColumnType)
                Me.matrixColumnsField = value
            End Set
        End Property

        '''<remarks/>
        Public Property LayoutDirection() As MatrixTypeLayoutDirection
            Get
                ' Gives the enum's default member when the element was absent, so read
                ' LayoutDirectionSpecified before trusting it.
                Return Me.layoutDirectionField
            End Get
            Set(ByVal value As MatrixTypeLayoutDirection)
                Me.layoutDirectionField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property LayoutDirectionSpecified() As Boolean
            Get
                Return Me.layoutDirectionFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.layoutDirectionFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        Public Property GroupsBeforeRowHeaders() As UInt32
            Get
                ' Written only when GroupsBeforeRowHeadersSpecified is True; otherwise any value
                ' here, including 0, is left out.
                Return Me.groupsBeforeRowHeadersField
            End Get
            Set(ByVal value As UInt32)
                Me.groupsBeforeRowHeadersField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property GroupsBeforeRowHeadersSpecified() As Boolean
            Get
                Return Me.groupsBeforeRowHeadersFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.groupsBeforeRowHeadersFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        Public Property DataElementName() As String
            Get
                Return Me.dataElementNameField
            End Get
            Set(ByVal value As String)
                Me.dataElementNameField = value
            End Set
        End Property

        '''<remarks/>
        Public Property DataElementOutput() As MatrixTypeDataElementOutput
            Get
                ' Uses the same enum-plus-flag rule as LayoutDirection, keeping the matrix's own
                ' output setting apart from the per-cell one below.
                Return Me.dataElementOutputField
            End Get
            Set(ByVal value As MatrixTypeDataElementOutput)
                Me.dataElementOutputField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property DataElementOutputSpecified() As Boolean
            Get
                Return Me.dataElementOutputFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.dataElementOutputFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        Public Property CellDataElementName() As String
            Get
                Return Me.cellDataElementNameField
            End Get
            Set(ByVal value As String)
                Me.cellDataElementNameField = value
            End Set
        End Property

        '''<remarks/>
        Public Property CellDataElementOutput() As MatrixTypeCellDataElementOutput
            Get
                ' This per-cell output setting has its own enum type and its own flag, separate
                ' from DataElementOutput, so setting one never affects the other.
                Return Me.cellDataElementOutputField
            End Get
            Set(ByVal value As MatrixTypeCellDataElementOutput)
                Me.cellDataElementOutputField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property CellDataElementOutputSpecified() As Boolean
            Get
                Return Me.cellDataElementOutputFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.cellDataElementOutputFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute(DataType:="normalizedString")>  _
        Public Property Name() As String
            Get
                ' Nothing leaves the attribute out of the written XML; no check is made for an
                ' empty or duplicate name.
                Return Me.nameField
            End Get
            Set(ByVal value As String)
                Me.nameField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>  _
    Public Class CornerType

        ''' <summary>
        ''' Typed as Object so that one array can hold report items of several kinds; what matters
        ''' for serialization is each entry's runtime type.
        ''' </summary>
        Private reportItemsField() As Object

        '''<remarks/>
        <System.Xml.Serialization.XmlArrayItemAttribute("Rectangle", GetType(RectangleType), IsNullable:=False), _
         System.Xml.Serialization.XmlArrayItemAttribute("Chart", GetType(ChartType), IsNullable:=False), _
         System.Xml.Serialization.XmlArrayItemAttribute("List", GetType(ListType), IsNullable:=False), _
         System.Xml.Serialization.XmlArrayItemAttribute("Line", GetType(LineType), IsNullable:=False), _
         System.Xml.Serialization.XmlArrayItemAttribute("Subreport", GetType(SubreportType), IsNullable:=False), _
         System.Xml.Serialization.XmlArrayItemAttribute("CustomReportItem", GetType(CustomReportItemType), IsNullable:=False), _
         System.Xml.Serialization.XmlArrayItemAttribute("Table", GetType(TableType), IsNullable:=False), _
         System.Xml.Serialization.XmlArrayItemAttribute("Matrix", GetType(MatrixType), IsNullable:=False), _
         System.Xml.Serialization.XmlArrayItemAttribute("Image", GetType(ImageType), IsNullable:=False), _
         System.Xml.Serialization.XmlArrayItemAttribute("Textbox", GetType(TextboxType), IsNullable:=False)> _
        Public Property ReportItems() As Object()
            Get
                ' On reading, each child element's name picks its class from the list above, so a
                ' Matrix child comes back as a MatrixType that can hold its own Corner.
                Return Me.reportItemsField
            End Get
            Set(ByVal value() As Object)
                ' On writing, an entry whose runtime type is not in the list above cannot be
                ' mapped to an element name and makes serialization fail, so only those types
                ' should be stored here.
                Me.reportItemsField = value
            End Set
        End Property
    End Class
End Namespace
