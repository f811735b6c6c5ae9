' Defines the data types that the XML serializer maps to and from SOAP messages in the Reporting
' Services 2005 namespace, so every class here carries that namespace in its XmlType attribute.
' The classes hold data only and have no behaviour. The serializer reads the attributes to pick
' element names, to choose derived types and to decide which optional values it writes.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace ReportingServices2005

    ''' <summary>
    ''' The DateTime and enum members are value types with no Specified companion, so they are
    ''' always written, even when never set.
    ''' </summary>
    <Serializable(), _
     XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/2005/06/30/reporting/reportingservices")> _
    Public Class Job
        Public Property JobID() As String
        Public Property Name() As String
        Public Property Path() As String
        Public Property Description() As String
        Public Property Machine() As String
        Public Property User() As String
        Public Property StartDateTime() As DateTime
        Public Property Action() As JobActionEnum
        Public Property [Type]() As JobTypeEnum
        Public Property Status() As JobStatusEnum
    End Class


    ''' <summary>
    ''' The XmlInclude attributes let a member declared as this base type hold either subclass; the
    ''' subclass is then marked with xsi:type.
    ''' </summary>
    <Serializable(), _
     XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/2005/06/30/reporting/reportingservices"), _
     XmlInclude(GetType(ScheduleExpiration)), _
     XmlInclude(GetType(TimeExpiration))> _
    Public Class ExpirationDefinition

    End Class


    <Serializable(), _
     XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/2005/06/30/reporting/reportingservices")> _
    Public Class TimeExpiration

        Inherits ExpirationDefinition

        ''' <summary>
        ''' For example, a TimeExpiration with Minutes = 30 held in an ExpirationDefinition member
        ''' is written with xsi:type="TimeExpiration" and a Minutes element of 30.
        ''' </summary>
        Public Property Minutes() As Integer

    End Class

    <Serializable(), _
     XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/2005/06/30/reporting/reportingservices")> _
    Public Class ScheduleExpiration

        Inherits ExpirationDefinition

        ''' <summary>
        ''' The element name follows the object's runtime type: a ScheduleReference is written as a
        ''' ScheduleReference element and a ScheduleDefinition as a ScheduleDefinition element, and
        ''' reading maps each name back to its type.
        ''' </summary>
        <XmlElement("ScheduleDefinition", GetType(ScheduleDefinition)), _
         XmlElement("ScheduleReference", GetType(ScheduleReference))> _
        Public Property Item() As ScheduleDefinitionOrReference

    End Class

    <Serializable(), _
     XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/2005/06/30/reporting/reportingservices")> _
    Public Class ReportParameter

        Public Property Name() As String
        Public Property [Type]() As ParameterTypeEnum
        ''' <summary>
        ''' Each XmlIgnore'd Specified flag decides whether the matching value element is written,
        ''' and it is set when that element is read, so a flag left False drops the value.
        ''' </summary>
        <XmlIgnore()> _
        Public Property TypeSpecified() As Boolean
        Public Property Nullable() As Boolean
        <XmlIgnore()> _
        Public Property NullableSpecified() As Boolean
        Public Property AllowBlank() As Boolean
        <XmlIgnore()> _
        Public Property AllowBlankSpecified() As Boolean
        Public Property MultiValue() As Boolean
        <XmlIgnore()> _
        Public Property MultiValueSpecified() As Boolean
        Public Property QueryParameter() As Boolean
        <XmlIgnore()> _
        Public Property QueryParameterSpecified() As Boolean
        Public Property Prompt() As String
        Public Property PromptUser() As Boolean
        <XmlIgnore()> _
        Public Property PromptUserSpecified() As Boolean
        ''' <summary>
        ''' Each string is written as a Dependency element inside Dependencies, and DefaultValues
        ''' uses Value in the same way.
        ''' </summary>
        <XmlArrayItem("Dependency")> _
        Public Property Dependencies() As String()
        Public Property ValidValuesQueryBased() As Boolean
        <XmlIgnore()> _
        Public Property ValidValuesQueryBasedSpecified() As Boolean
        Public Property ValidValues() As ValidValue()
        Public Property DefaultValuesQueryBased() As Boolean
        <XmlIgnore()> _
        Public Property DefaultValuesQueryBasedSpecified() As Boolean
        <XmlArrayItem("Value")> _
        Public Property DefaultValues() As String()
        Public Property State() As ParameterStateEnum
        <XmlIgnore()> _
        Public Property StateSpecified() As Boolean
        Public Property ErrorMessage() As String

    End Class

    <Serializable(), _
     XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/2005/06/30/reporting/reportingservices")> _
    Public Class DataSourceCredentials
        Public Property DataSourceName() As String
        Public Property UserName() As String
        Public Property Password() As String
    End Class

    <Serializable(), _
     XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/2005/06/30/reporting/reportingservices")> _
    Public Class Warning
        ''' <summary>
        ''' Null strings are left out of the output.
        ''' </summary>
        Public Property Code() As String
        Public Property Severity() As String
        Public Property ObjectName() As String
        Public Property ObjectType() As String
        Public Property Message() As String
    End Class

End Namespace
