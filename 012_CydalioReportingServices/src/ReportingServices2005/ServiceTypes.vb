' Declares the data classes and enums that XmlSerializer maps to and from the SOAP messages of the
' report server's web service. Every type is bound to the same XML namespace, so its elements
' match the service's schema. Auto-properties serialize as child elements of the same name, and
' enum values travel as the text of their member names. Empty base classes with XmlInclude, and
' the Item of ScheduleDefinition with several XmlElement attributes, let a member declared as a
' base type carry one of several derived types. BatchHeader travels in the SOAP header rather than
' the body.
Imports System.Xml.Serialization

Namespace ReportingServices2005

    ' Types of the report server's web service that the proxy's members name, with the members the
    ' program reads or sets.

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/2005/06/30/reporting/reportingservices")>
    Public Class CatalogItem
        Public Property Name() As String
        Public Property Path() As String
        ''' <summary>
        ''' The brackets only escape the keyword, so the property and its element are both named
        ''' Type. A CatalogItem read without this element keeps the enum's zero value, Unknown.
        ''' </summary>
        Public Property [Type]() As ItemTypeEnum
    End Class

    ''' <summary>
    ''' XmlSerializer writes and reads each value as its member name, so LinkedReport goes out as
    ''' the text LinkedReport. Renaming a member therefore changes what is sent and what is
    ''' accepted, and an incoming text with no matching member makes deserialization fail. The order
    ''' of the members matters only to code that casts them to Integer.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/2005/06/30/reporting/reportingservices")>
    Public Enum ItemTypeEnum
        Unknown
        Folder
        Report
        Resource
        LinkedReport
        DataSource
        Model
    End Enum

    ''' <summary>
    ''' A name and value pair. The brackets are needed because Property is a Visual Basic keyword,
    ''' and they add nothing to the serialized name.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/2005/06/30/reporting/reportingservices")>
    Public Class [Property]
        Public Property Name() As String
        Public Property Value() As String
    End Class

    ''' <summary>
    ''' Has no members of its own and serves as the declared type of DataRetrievalPlan.Item. The
    ''' three XmlInclude attributes tell the serializer which derived types may stand in its place;
    ''' each is written with an xsi:type naming it. A derived type not listed here cannot be
    ''' serialized through a member of this type.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/2005/06/30/reporting/reportingservices"), _
     XmlInclude(GetType(DataSourceDefinition)), _
     XmlInclude(GetType(DataSourceReference)), _
     XmlInclude(GetType(InvalidDataSourceReference))>
    Public Class DataSourceDefinitionOrReference
    End Class

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/2005/06/30/reporting/reportingservices")>
    Public Class DataSourceDefinition
        Inherits DataSourceDefinitionOrReference
        Public Property Extension() As String
        Public Property ConnectString() As String
        ''' <summary>
        ''' A value type, so it is always written, as false when never set; the string properties
        ''' are left out of the XML while they are Nothing.
        ''' </summary>
        Public Property WindowsCredentials() As Boolean
    End Class

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/2005/06/30/reporting/reportingservices")>
    Public Class DataSourceReference
        Inherits DataSourceDefinitionOrReference
        Public Property Reference() As String
    End Class

    ''' <summary>
    ''' Carries no data: the type written in xsi:type is all it tells.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/2005/06/30/reporting/reportingservices")>
    Public Class InvalidDataSourceReference
        Inherits DataSourceDefinitionOrReference
    End Class

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/2005/06/30/reporting/reportingservices")>
    Public Class ScheduleDefinition
        Inherits ScheduleDefinitionOrReference
        ''' <summary>
        ''' Always written because Date is a value type; when never set it holds Date.MinValue, the
        ''' first day of year 1.
        ''' </summary>
        Public Property StartDateTime() As Date
        ''' <summary>
        ''' The element name picks the runtime type in both directions. A WeeklyRecurrence held in
        ''' Item is written as a WeeklyRecurrence element, and reading a MonthlyRecurrence element
        ''' creates that type. A value whose type is not one of the five listed cannot be
        ''' serialized.
        ''' </summary>
        <XmlElement("MinuteRecurrence", GetType(MinuteRecurrence)), XmlElement("DailyRecurrence", GetType(DailyRecurrence)), _
         XmlElement("WeeklyRecurrence", GetType(WeeklyRecurrence)), XmlElement("MonthlyRecurrence", GetType(MonthlyRecurrence)), _
         XmlElement("MonthlyDOWRecurrence", GetType(MonthlyDOWRecurrence))>
        Public Property Item() As RecurrencePattern
    End Class

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/2005/06/30/reporting/reportingservices")>
    Public Class WeeklyRecurrence
        Inherits RecurrencePattern
        Public Property WeeksInterval() As Integer
        ''' <summary>
        ''' Serialized as a nested element holding the selector's own members.
        ''' </summary>
        Public Property DaysOfWeek() As DaysOfWeekSelector
    End Class

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/2005/06/30/reporting/reportingservices")>
    Public Enum WeekNumberEnum
        FirstWeek
        SecondWeek
        ThirdWeek
        FourthWeek
        LastWeek
    End Enum

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/2005/06/30/reporting/reportingservices")>
    Public Enum ExecutionSettingEnum
        Live
        Snapshot
    End Enum

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/2005/06/30/reporting/reportingservices")>
    Public Class Policy
        Public Property GroupUserName() As String
        ''' <summary>
        ''' An array is written as a Roles element with one Role child per entry. Nothing leaves the
        ''' element out, while an empty array writes an empty Roles element.
        ''' </summary>
        Public Property Roles() As Role()
    End Class

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/2005/06/30/reporting/reportingservices")>
    Public Class Role
        Public Property Name() As String
        Public Property Description() As String
    End Class

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/2005/06/30/reporting/reportingservices")>
    Public Class ModelCatalogItem
        Public Property Model() As String
        Public Property Description() As String
    End Class

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/2005/06/30/reporting/reportingservices")>
    Public Class ModelItem
        Public Property ID() As String
        Public Property Name() As String
        Public Property Description() As String
    End Class

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/2005/06/30/reporting/reportingservices")>
    Public Class ModelDrillthroughReport
        Public Property Path() As String
    End Class

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/2005/06/30/reporting/reportingservices")>
    Public Class ValidValue
        Public Property Label() As String
        Public Property Value() As String
    End Class

    ''' <summary>
    ''' The brackets escape Visual Basic keywords and type names; on the wire the values read
    ''' Boolean, DateTime, Integer, Float and String.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/2005/06/30/reporting/reportingservices")>
    Public Enum ParameterTypeEnum
        [Boolean]
        [DateTime]
        [Integer]
        Float
        [String]
    End Enum

    ''' <summary>
    ''' Sent as names such as MissingValidValue; code comparing states should compare enum values,
    ''' not the strings.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/2005/06/30/reporting/reportingservices")>
    Public Enum ParameterStateEnum
        HasValidValue
        MissingValidValue
        HasOutstandingDependencies
        DynamicValuesUnavailable
    End Enum

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/2005/06/30/reporting/reportingservices")>
    Public Enum JobActionEnum
        Render
        Snapshot
        ReportHistory
        ExecuteQuery
    End Enum

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/2005/06/30/reporting/reportingservices")>
    Public Enum JobTypeEnum
        User
        ''' <summary>
        ''' Serialized as System; the brackets do not become part of the name.
        ''' </summary>
        [System]
    End Enum

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/2005/06/30/reporting/reportingservices")>
    Public Enum JobStatusEnum
        ''' <summary>
        ''' New is a keyword, hence the brackets; the value travels as New.
        ''' </summary>
        [New]
        Running
        CancelRequested
    End Enum

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/2005/06/30/reporting/reportingservices")>
    Public Enum BooleanOperatorEnum
        ''' <summary>
        ''' And and Or are keywords; their values travel as the plain words.
        ''' </summary>
        [And]
        [Or]
    End Enum

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/2005/06/30/reporting/reportingservices")>
    Public Enum ExtensionTypeEnum
        Delivery
        Render
        Data
        All
    End Enum

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/2005/06/30/reporting/reportingservices")>
    Public Enum SecurityScopeEnum
        [System]
        Catalog
        Model
        All
    End Enum

    ''' <summary>
    ''' Names an extension and carries its settings as name and value entries.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/2005/06/30/reporting/reportingservices")>
    Public Class ExtensionSettings
        Public Property Extension() As String
        ''' <summary>
        ''' Declared with the base type so each entry may be a ParameterValue, the only derived type
        ''' the base's XmlInclude lists. Such entries are written with an xsi:type naming
        ''' ParameterValue.
        ''' </summary>
        Public Property ParameterValues() As ParameterValueOrFieldReference()
    End Class

    ''' <summary>
    ''' Empty base whose only job is the XmlInclude that lets ParameterValue objects sit in arrays
    ''' of this type.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/2005/06/30/reporting/reportingservices"), _
     XmlInclude(GetType(ParameterValue))>
    Public Class ParameterValueOrFieldReference
    End Class

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/2005/06/30/reporting/reportingservices")>
    Public Class ParameterValue
        Inherits ParameterValueOrFieldReference
        Public Property Name() As String
        Public Property Value() As String
        ''' <summary>
        ''' Label is optional text beside Value; while it is Nothing it is left out of the XML.
        ''' </summary>
        Public Property Label() As String
    End Class

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/2005/06/30/reporting/reportingservices")>
    Public Class DataRetrievalPlan
        ''' <summary>
        ''' Declared as the base type, so it holds a DataSourceDefinition, DataSourceReference or
        ''' InvalidDataSourceReference, told apart on the wire by xsi:type.
        ''' </summary>
        Public Property Item() As DataSourceDefinitionOrReference
        Public Property DataSet() As DataSetDefinition
    End Class

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/2005/06/30/reporting/reportingservices")>
    Public Class DataSetDefinition
        Public Property Name() As String
    End Class

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/2005/06/30/reporting/reportingservices")>
    Public Class SearchCondition
        Public Property Name() As String
        Public Property Value() As String
    End Class

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/2005/06/30/reporting/reportingservices")>
    Public Class Task
        Public Property TaskID() As String
        Public Property Name() As String
        Public Property Description() As String
    End Class

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/2005/06/30/reporting/reportingservices")>
    Public Class Subscription
        Public Property SubscriptionID() As String
        Public Property Path() As String
        Public Property Description() As String
    End Class

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/2005/06/30/reporting/reportingservices")>
    Public Class Schedule
        Public Property ScheduleID() As String
        Public Property Name() As String
        ''' <summary>
        ''' A nested ScheduleDefinition, whose Item carries the recurrence pattern.
        ''' </summary>
        Public Property Definition() As ScheduleDefinition
    End Class

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/2005/06/30/reporting/reportingservices")>
    Public Class [Event]
        ''' <summary>
        ''' Bracketed because Type is a keyword; the element is named Type and holds free text, not
        ''' an enum.
        ''' </summary>
        Public Property [Type]() As String
    End Class

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/2005/06/30/reporting/reportingservices")>
    Public Class Extension
        Public Property Name() As String
        Public Property LocalizedName() As String
    End Class

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/2005/06/30/reporting/reportingservices")>
    Public Class ExtensionParameter
        Public Property Name() As String
        Public Property DisplayName() As String
        Public Property Value() As String
    End Class
    ''' <summary>
    ''' Written as a root element named BatchHeader in the service's namespace. Inheriting
    ''' SoapHeader lets it travel in the SOAP header and brings that class's header attributes such
    ''' as MustUnderstand.
    ''' </summary>
    <XmlRoot([Namespace]:="http://schemas.microsoft.com/sqlserver/2005/06/30/reporting/reportingservices", IsNullable:=False)>
    Public Class BatchHeader
        Inherits System.Web.Services.Protocols.SoapHeader
        Public Property BatchID() As String
    End Class

End Namespace
