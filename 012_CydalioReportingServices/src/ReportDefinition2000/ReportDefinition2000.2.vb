' Defines two plain data classes that XmlSerializer maps to and from rectangle and subreport
' elements of the report definition namespace named in their XmlType attributes. Each public
' property only reads or writes one private backing field, so no validation, defaulting or
' conversion happens here, and whatever the serializer reads is stored as is. Value-typed members
' are paired with an XmlIgnore'd Specified flag that decides whether the member is written and
' records whether it was present when read. The two classes repeat the same layout members without
' a common base type, so a change to one such property has to be made in both.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace ReportDefinition2000
	
	''' <summary>
	''' Container element: besides the layout, style and data-output members, it holds an ordered
	''' list of child report items of mixed types, which may include further RectangleType
	''' instances, so a tree of any depth can be built and serialized recursively.
	''' </summary>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"),  _
	System.SerializableAttribute(),  _
	System.Diagnostics.DebuggerStepThroughAttribute(),  _
	System.ComponentModel.DesignerCategoryAttribute("code"),  _
	System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>  _
	Public Class RectangleType
		
		Private styleField As StyleType
		
		Private actionField As ActionType
		
		Private topField As String
		
		Private leftField As String
		
		Private heightField As String
		
		Private widthField As String
		
		Private zIndexField As UInteger
		
		''' <summary>
		''' Paired with zIndexField: XmlSerializer writes ZIndex only while this is True, and sets
		''' it to True when a ZIndex element is read. Because a UInteger cannot be Nothing, this
		''' flag is the only way to tell an absent ZIndex from an explicit 0; for example, ZIndex =
		''' 0 with the flag False produces no ZIndex element at all.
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
		''' Typed as Object so it can hold any of the ten item classes listed on ReportItems; the
		''' order of the array is the order in which the child elements are written and read.
		''' </summary>
		Private reportItemsField() As Object
		
		Private pageBreakAtStartField As Boolean
		
		Private pageBreakAtStartFieldSpecified As Boolean
		
		Private pageBreakAtEndField As Boolean
		
		Private pageBreakAtEndFieldSpecified As Boolean
		
		Private dataElementNameField As String
		
		Private dataElementOutputField As RectangleTypeDataElementOutput
		
		Private dataElementOutputFieldSpecified As Boolean
		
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
		''' Position and size are kept as text under the schema's normalizedString type rather than
		''' as numbers, so this class does no unit parsing or range checks; code that computes
		''' layout must interpret the string itself.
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
		
		Public Property ZIndex() As UInteger
			Get
				Return Me.zIndexField
			End Get
			Set
				Me.zIndexField = value
			End Set
		End Property
		
		''' <summary>
		''' XmlIgnore keeps the flag itself out of the XML, but the serializer still finds it
		''' through the name pattern ZIndex plus Specified, so renaming either property breaks the
		''' pairing.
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
		
		''' <summary>
		''' Reference-typed members such as this one need no Specified flag: leaving them Nothing is
		''' enough for XmlSerializer to omit the element.
		''' </summary>
		Public Property Custom() As CustomType
			Get
				Return Me.customField
			End Get
			Set
				Me.customField = value
			End Set
		End Property
		
		''' <summary>
		''' On writing, each array entry is matched by its runtime type to one of these item
		''' attributes and emitted inside a ReportItems wrapper under that element name; for
		''' example, a TextboxType becomes a Textbox element. On reading, the element name picks the
		''' class to create. An entry whose type is not listed here makes serialization fail, so
		''' each new item kind needs its own attribute line.
		''' </summary>
		<System.Xml.Serialization.XmlArrayItemAttribute("CustomReportItem", GetType(CustomReportItemType), IsNullable:=false),  _
		 System.Xml.Serialization.XmlArrayItemAttribute("Table", GetType(TableType), IsNullable:=false),  _
		 System.Xml.Serialization.XmlArrayItemAttribute("Textbox", GetType(TextboxType), IsNullable:=false),  _
		 System.Xml.Serialization.XmlArrayItemAttribute("Image", GetType(ImageType), IsNullable:=false),  _
		 System.Xml.Serialization.XmlArrayItemAttribute("Matrix", GetType(MatrixType), IsNullable:=false),  _
		 System.Xml.Serialization.XmlArrayItemAttribute("List", GetType(ListType), IsNullable:=false),  _
		 System.Xml.Serialization.XmlArrayItemAttribute("Line", GetType(LineType), IsNullable:=false),  _
		 System.Xml.Serialization.XmlArrayItemAttribute("Subreport", GetType(SubreportType), IsNullable:=false),  _
		 System.Xml.Serialization.XmlArrayItemAttribute("Rectangle", GetType(RectangleType), IsNullable:=false),  _
		 System.Xml.Serialization.XmlArrayItemAttribute("Chart", GetType(ChartType), IsNullable:=false)>  _
		Public Property ReportItems() As Object()
			Get
				Return Me.reportItemsField
			End Get
			Set
				Me.reportItemsField = value
			End Set
		End Property
		
		Public Property PageBreakAtStart() As Boolean
			Get
				Return Me.pageBreakAtStartField
			End Get
			Set
				Me.pageBreakAtStartField = value
			End Set
		End Property
		
		''' <summary>
		''' Setting PageBreakAtStart = True changes nothing in the output until this flag is also
		''' True; the same holds for PageBreakAtEnd and DataElementOutput with their own flags.
		''' </summary>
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
		
		Public Property DataElementName() As String
			Get
				Return Me.dataElementNameField
			End Get
			Set
				Me.dataElementNameField = value
			End Set
		End Property
		
		''' <summary>
		''' Uses its own enum rather than one shared with SubreportType, so the allowed values of
		''' the two classes are defined separately.
		''' </summary>
		Public Property DataElementOutput() As RectangleTypeDataElementOutput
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
		''' Serialized as an attribute of the element itself, not as a child element, unlike the
		''' other serialized properties of the class.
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
	''' Describes an item that embeds another report, identified by ReportName, alongside the same
	''' layout and output members RectangleType has; instead of a child item list it carries only
	''' the parameters passed to the embedded report.
	''' </summary>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"),  _
	System.SerializableAttribute(),  _
	System.Diagnostics.DebuggerStepThroughAttribute(),  _
	System.ComponentModel.DesignerCategoryAttribute("code"),  _
	System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>  _
	Public Class SubreportType
		
		Private styleField As StyleType
		
		Private actionField As ActionType
		
		Private topField As String
		
		Private leftField As String
		
		Private heightField As String
		
		Private widthField As String
		
		Private zIndexField As UInteger
		
		Private zIndexFieldSpecified As Boolean
		
		Private visibilityField As VisibilityType
		
		Private toolTipField As String
		
		Private labelField As String
		
		Private linkToChildField As String
		
		Private bookmarkField As String
		
		Private repeatWithField As String
		
		Private customField As CustomType
		
		''' <summary>
		''' Stored verbatim; nothing in this class checks the name against any other report.
		''' </summary>
		Private reportNameField As String
		
		Private parametersField() As ParameterType
		
		Private noRowsField As String
		
		Private mergeTransactionsField As Boolean
		
		''' <summary>
		''' Paired with mergeTransactionsField in the same way as the other Specified flags, because
		''' a Boolean cannot express "absent" on its own.
		''' </summary>
		Private mergeTransactionsFieldSpecified As Boolean
		
		Private dataElementNameField As String
		
		Private dataElementOutputField As SubreportTypeDataElementOutput
		
		Private dataElementOutputFieldSpecified As Boolean
		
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
		
		Public Property ZIndex() As UInteger
			Get
				Return Me.zIndexField
			End Get
			Set
				Me.zIndexField = value
			End Set
		End Property
		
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
		
		Public Property ReportName() As String
			Get
				Return Me.reportNameField
			End Get
			Set
				Me.reportNameField = value
			End Set
		End Property
		
		''' <summary>
		''' Each ParameterType is written as a Parameter element inside a Parameters wrapper. A
		''' Nothing array leaves the wrapper out entirely, while an empty array writes an empty
		''' wrapper.
		''' </summary>
		<System.Xml.Serialization.XmlArrayItemAttribute("Parameter", IsNullable:=false)>  _
		Public Property Parameters() As ParameterType()
			Get
				Return Me.parametersField
			End Get
			Set
				Me.parametersField = value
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
		
		''' <summary>
		''' A Boolean defaults to False, so reading a document without this element leaves both this
		''' and MergeTransactionsSpecified False; check the flag, not the value, to know whether the
		''' document actually said False.
		''' </summary>
		Public Property MergeTransactions() As Boolean
			Get
				Return Me.mergeTransactionsField
			End Get
			Set
				Me.mergeTransactionsField = value
			End Set
		End Property
		
		<System.Xml.Serialization.XmlIgnoreAttribute()>  _
		Public Property MergeTransactionsSpecified() As Boolean
			Get
				Return Me.mergeTransactionsFieldSpecified
			End Get
			Set
				Me.mergeTransactionsFieldSpecified = value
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
		
		Public Property DataElementOutput() As SubreportTypeDataElementOutput
			Get
				Return Me.dataElementOutputField
			End Get
			Set
				Me.dataElementOutputField = value
			End Set
		End Property
		
		''' <summary>
		''' Must be set to True alongside DataElementOutput for the enum value to be written;
		''' otherwise even a non-default value is dropped on output.
		''' </summary>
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
		''' As in RectangleType, this is the only property written as an XML attribute rather than a
		''' child element.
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
