' Holds the image and line items of a report definition as plain mutable objects that
' XmlSerializer can read from XML and write back to it. Each class keeps one private backing field
' per public property, and the accessors only store and return those fields, so any checking of
' sizes, names or references happens in other code. Value-typed members such as ZIndex are paired
' with a Specified flag that the serializer reads, so callers must set the flag along with the
' value. The two classes share the same positioning, display and data-output members, and
' ImageType adds the members that say where its picture comes from and how it is sized.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace ReportDefinition2000
    
    ''' <summary>
    ''' The XmlType namespace is the XML namespace the serializer expects on this type's elements,
    ''' so changing it stops existing documents from reading back into this class. Serializable also
    ''' allows runtime serialization of the backing fields, and DebuggerStepThrough makes the
    ''' debugger step over these accessors.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>  _
    Public Class ImageType
        
        ''' <summary>
        ''' Reference-typed fields such as this one default to Nothing, and XmlSerializer then
        ''' leaves out the matching element, so an unset style produces no Style element.
        ''' </summary>
        Private styleField As StyleType
        
        Private actionField As ActionType
        
        Private topField As String
        
        Private leftField As String
        
        Private heightField As String
        
        Private widthField As String
        
        ''' <summary>
        ''' Starts at zero, but zero is never written unless zIndexFieldSpecified is also True,
        ''' because the serializer cannot tell an unset UInteger from one set to zero.
        ''' </summary>
        Private zIndexField As UInteger
        
        ''' <summary>
        ''' Companion flag for zIndexField: it is set True when a ZIndex element is read, and it
        ''' must be True for ZIndex to be written.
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
        ''' Kept together with valueField and mIMETypeField. None of the three accessors checks the
        ''' others, so keeping them consistent falls to the caller.
        ''' </summary>
        Private sourceField As ImageTypeSource
        
        Private valueField As String
        
        Private mIMETypeField As String
        
        ''' <summary>
        ''' Like zIndexField, this is written only when sizingFieldSpecified is True.
        ''' </summary>
        Private sizingField As ImageTypeSizing
        
        Private sizingFieldSpecified As Boolean
        
        ''' <summary>
        ''' dataElementNameField and dataElementOutputField decide how the item appears in
        ''' data-oriented output. The output choice is skipped unless its Specified flag is set.
        ''' </summary>
        Private dataElementNameField As String
        
        Private dataElementOutputField As ImageTypeDataElementOutput
        
        Private dataElementOutputFieldSpecified As Boolean
        
        ''' <summary>
        ''' Backing field for Name, which is written as an XML attribute rather than a child
        ''' element.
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
        ''' The position and size members are kept as raw strings. They are declared to the
        ''' serializer as normalizedString, and no number or unit is parsed or checked here.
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
        ''' Setting ZIndex alone is not enough to persist it: with ZIndex = 5 and ZIndexSpecified
        ''' still False, the output has no ZIndex element, and reading it back gives 0.
        ''' </summary>
        Public Property [ZIndex]() As UInteger
            Get
                Return Me.zIndexField
            End Get
            Set
                Me.zIndexField = value
            End Set
        End Property
        
        ''' <summary>
        ''' XmlIgnore keeps this flag from being written as an element of its own. The serializer
        ''' still uses it by naming convention to decide whether ZIndex is written, and it sets the
        ''' flag when ZIndex is read.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property [ZIndexSpecified]() As Boolean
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
        
        Public Property Source() As ImageTypeSource
            Get
                Return Me.sourceField
            End Get
            Set
                Me.sourceField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Holds the text whose meaning depends on Source. It is stored exactly as given.
        ''' </summary>
        Public Property Value() As String
            Get
                Return Me.valueField
            End Get
            Set
                ' Inside this setter the lowercase value binds to the implicit setter parameter,
                ' not to this Value property, even though Visual Basic names are case-insensitive,
                ' so the assignment stores the new text and does not call the property again.
                Me.valueField = value
            End Set
        End Property
        
        Public Property MIMEType() As String
            Get
                Return Me.mIMETypeField
            End Get
            Set
                Me.mIMETypeField = value
            End Set
        End Property
        
        Public Property Sizing() As ImageTypeSizing
            Get
                Return Me.sizingField
            End Get
            Set
                Me.sizingField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Must be True for Sizing to be written. When it is False, a Sizing value set earlier is
        ''' dropped on output.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property [SizingSpecified]() As Boolean
            Get
                Return Me.sizingFieldSpecified
            End Get
            Set
                Me.sizingFieldSpecified = value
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
        
        Public Property DataElementOutput() As ImageTypeDataElementOutput
            Get
                Return Me.dataElementOutputField
            End Get
            Set
                Me.dataElementOutputField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Same pattern as ZIndexSpecified: DataElementOutput is serialized only while this is
        ''' True.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property [DataElementOutputSpecified]() As Boolean
            Get
                Return Me.dataElementOutputFieldSpecified
            End Get
            Set
                Me.dataElementOutputFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' XmlAttribute makes Name an attribute on the image element. Because of normalizedString,
        ''' the serializer treats its text as an XML normalizedString.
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
    ''' Carries the same serializer attributes and namespace as ImageType. It has the shared
    ''' positioning, display and data-output members but no Source, Value, MIMEType or Sizing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>  _
    Public Class LineType
        
        ''' <summary>
        ''' As in ImageType, an unset reference member stays Nothing and its element is omitted from
        ''' the output.
        ''' </summary>
        Private styleField As StyleType
        
        Private actionField As ActionType
        
        Private topField As String
        
        Private leftField As String
        
        Private heightField As String
        
        Private widthField As String
        
        ''' <summary>
        ''' Zero by default, and written only when zIndexFieldSpecified is True.
        ''' </summary>
        Private zIndexField As UInteger
        
        Private zIndexFieldSpecified As Boolean
        
        Private visibilityField As VisibilityType
        
        Private toolTipField As String
        
        Private labelField As String
        
        Private linkToChildField As String
        
        Private bookmarkField As String
        
        Private repeatWithField As String
        
        Private customField As CustomType
        
        Private dataElementNameField As String
        
        ''' <summary>
        ''' Uses its own LineTypeDataElementOutput type, so its value cannot be assigned directly to
        ''' or from the one in ImageType.
        ''' </summary>
        Private dataElementOutputField As LineTypeDataElementOutput
        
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
        ''' Line geometry is kept as unparsed strings, just as for images.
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
        ''' With ZIndex = 3 and ZIndexSpecified False, the written XML has no ZIndex element, and
        ''' reading it back gives 0.
        ''' </summary>
        Public Property [ZIndex]() As UInteger
            Get
                Return Me.zIndexField
            End Get
            Set
                Me.zIndexField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Ignored as an element, but XmlSerializer reads it to decide whether ZIndex is written,
        ''' and sets it True when ZIndex is read.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property [ZIndexSpecified]() As Boolean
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
        
        Public Property DataElementName() As String
            Get
                Return Me.dataElementNameField
            End Get
            Set
                Me.dataElementNameField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Ignored on output unless DataElementOutputSpecified is True.
        ''' </summary>
        Public Property DataElementOutput() As LineTypeDataElementOutput
            Get
                Return Me.dataElementOutputField
            End Get
            Set
                Me.dataElementOutputField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Set this whenever DataElementOutput is assigned, or the serializer skips that value.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property [DataElementOutputSpecified]() As Boolean
            Get
                Return Me.dataElementOutputFieldSpecified
            End Get
            Set
                Me.dataElementOutputFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' Written as an attribute on the line element rather than as a child element, just as
        ''' ImageType.Name is.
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
