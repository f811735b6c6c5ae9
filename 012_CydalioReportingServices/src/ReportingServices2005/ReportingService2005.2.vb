' Defines the data classes that XmlSerializer converts to and from the SOAP messages of the
' reporting services web service. Every class is bound to the same XML namespace, so element names
' line up with the service schema. Each class only holds values in private fields behind public
' read/write properties, with no checks, so whatever a caller stores is sent unchanged.
' RecurrencePattern and ScheduleDefinitionOrReference have no members of their own; through
' XmlInclude, a property typed as either base can carry any listed subtype, which is marked in the
' XML by xsi:type. The two selector classes are shared flag sets used by the monthly recurrence
' types, and DataSource chooses one of three element names for its Item from the runtime type
' stored there.
Option Strict Off
Option Explicit On

Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace ReportingServices2005

    ''' <summary>
    ''' Seven independent weekday flags, so any number of days can be chosen at once. Boolean is a
    ''' value type and has no Specified companion here, so XmlSerializer writes all seven elements
    ''' every time, including the False ones.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.microsoft.com/sqlserver/2005/06/30/reporting/reportingservices")> _
    Public Class DaysOfWeekSelector

        ''' <summary>
        ''' Every flag starts as False, so a new selector chooses no days until a setter is called.
        ''' </summary>
        Private sundayField As Boolean

        Private mondayField As Boolean

        Private tuesdayField As Boolean

        Private wednesdayField As Boolean

        Private thursdayField As Boolean

        Private fridayField As Boolean

        Private saturdayField As Boolean

        '''<remarks/>
        Public Property Sunday() As Boolean
            Get
                Return Me.sundayField
            End Get
            Set(ByVal value As Boolean)
                ' Only this flag changes; the other six days keep their values.
                Me.sundayField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Monday() As Boolean
            Get
                Return Me.mondayField
            End Get
            Set(ByVal value As Boolean)
                Me.mondayField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Tuesday() As Boolean
            Get
                Return Me.tuesdayField
            End Get
            Set(ByVal value As Boolean)
                Me.tuesdayField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Wednesday() As Boolean
            Get
                Return Me.wednesdayField
            End Get
            Set(ByVal value As Boolean)
                Me.wednesdayField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Thursday() As Boolean
            Get
                Return Me.thursdayField
            End Get
            Set(ByVal value As Boolean)
                Me.thursdayField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Friday() As Boolean
            Get
                Return Me.fridayField
            End Get
            Set(ByVal value As Boolean)
                Me.fridayField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Saturday() As Boolean
            Get
                Return Me.saturdayField
            End Get
            Set(ByVal value As Boolean)
                Me.saturdayField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DailyRecurrence)), _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.microsoft.com/sqlserver/2005/06/30/reporting/reportingservices"), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(WeeklyRecurrence)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(MonthlyRecurrence)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(MinuteRecurrence)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(MonthlyDOWRecurrence))> _
    Public Class RecurrencePattern
    End Class

    '''<remarks/>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.microsoft.com/sqlserver/2005/06/30/reporting/reportingservices")> _
    Public Class MinuteRecurrence
        Inherits RecurrencePattern

        ''' <summary>
        ''' The interval is stored exactly as given, so zero or a negative number is not rejected
        ''' here and goes to the service as written.
        ''' </summary>
        Private minutesIntervalField As Integer

        '''<remarks/>
        Public Property MinutesInterval() As Integer
            Get
                Return Me.minutesIntervalField
            End Get
            Set(ByVal value As Integer)
                ' MinuteRecurrence reaches the wire only through a RecurrencePattern-typed member;
                ' the XmlInclude on the base class is what lets XmlSerializer recognise and write
                ' this subtype.
                Me.minutesIntervalField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.microsoft.com/sqlserver/2005/06/30/reporting/reportingservices")> _
    Public Class DailyRecurrence
        Inherits RecurrencePattern

        ''' <summary>
        ''' Defaults to 0 if never set, and because it is a value type it is always serialized, so
        ''' an unset interval is sent as 0 rather than left out.
        ''' </summary>
        Private daysIntervalField As Integer

        '''<remarks/>
        Public Property DaysInterval() As Integer
            Get
                Return Me.daysIntervalField
            End Get
            Set(ByVal value As Integer)
                Me.daysIntervalField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.microsoft.com/sqlserver/2005/06/30/reporting/reportingservices")> _
    Public Class MonthlyRecurrence
        Inherits RecurrencePattern

        ''' <summary>
        ''' Kept as free text rather than a list of numbers; this class neither parses nor checks
        ''' it, so the format is whatever the caller supplies.
        ''' </summary>
        Private daysField As String

        ''' <summary>
        ''' Nothing is created here, so this is Nothing until assigned; XmlSerializer leaves out a
        ''' null reference member instead of writing an empty element.
        ''' </summary>
        Private monthsOfYearField As MonthsOfYearSelector

        '''<remarks/>
        Public Property Days() As String
            Get
                Return Me.daysField
            End Get
            Set(ByVal value As String)
                Me.daysField = value
            End Set
        End Property

        '''<remarks/>
        Public Property MonthsOfYear() As MonthsOfYearSelector
            Get
                Return Me.monthsOfYearField
            End Get
            Set(ByVal value As MonthsOfYearSelector)
                Me.monthsOfYearField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.microsoft.com/sqlserver/2005/06/30/reporting/reportingservices")> _
    Public Class MonthsOfYearSelector

        ''' <summary>
        ''' Twelve month flags, all False on construction. The same type serves both
        ''' MonthlyRecurrence and MonthlyDOWRecurrence, so a change here alters both.
        ''' </summary>
        Private januaryField As Boolean

        Private februaryField As Boolean

        Private marchField As Boolean

        Private aprilField As Boolean

        Private mayField As Boolean

        Private juneField As Boolean

        Private julyField As Boolean

        Private augustField As Boolean

        Private septemberField As Boolean

        Private octoberField As Boolean

        Private novemberField As Boolean

        Private decemberField As Boolean

        '''<remarks/>
        Public Property January() As Boolean
            Get
                Return Me.januaryField
            End Get
            Set(ByVal value As Boolean)
                ' Each setter touches only its own month, so selecting several months takes one
                ' call per month.
                Me.januaryField = value
            End Set
        End Property

        '''<remarks/>
        Public Property February() As Boolean
            Get
                Return Me.februaryField
            End Get
            Set(ByVal value As Boolean)
                Me.februaryField = value
            End Set
        End Property

        '''<remarks/>
        Public Property March() As Boolean
            Get
                Return Me.marchField
            End Get
            Set(ByVal value As Boolean)
                Me.marchField = value
            End Set
        End Property

        '''<remarks/>
        Public Property April() As Boolean
            Get
                Return Me.aprilField
            End Get
            Set(ByVal value As Boolean)
                Me.aprilField = value
            End Set
        End Property

        '''<remarks/>
        Public Property May() As Boolean
            Get
                Return Me.mayField
            End Get
            Set(ByVal value As Boolean)
                Me.mayField = value
            End Set
        End Property

        '''<remarks/>
        Public Property June() As Boolean
            Get
                Return Me.juneField
            End Get
            Set(ByVal value As Boolean)
                Me.juneField = value
            End Set
        End Property

        '''<remarks/>
        Public Property July() As Boolean
            Get
                Return Me.julyField
            End Get
            Set(ByVal value As Boolean)
                Me.julyField = value
            End Set
        End Property

        '''<remarks/>
        Public Property August() As Boolean
            Get
                Return Me.augustField
            End Get
            Set(ByVal value As Boolean)
                Me.augustField = value
            End Set
        End Property

        '''<remarks/>
        Public Property September() As Boolean
            Get
                Return Me.septemberField
            End Get
            Set(ByVal value As Boolean)
                Me.septemberField = value
            End Set
        End Property

        '''<remarks/>
        Public Property October() As Boolean
            Get
                Return Me.octoberField
            End Get
            Set(ByVal value As Boolean)
                Me.octoberField = value
            End Set
        End Property

        '''<remarks/>
        Public Property November() As Boolean
            Get
                Return Me.novemberField
            End Get
            Set(ByVal value As Boolean)
                Me.novemberField = value
            End Set
        End Property

        '''<remarks/>
        Public Property December() As Boolean
            Get
                Return Me.decemberField
            End Get
            Set(ByVal value As Boolean)
                Me.decemberField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.microsoft.com/sqlserver/2005/06/30/reporting/reportingservices")> _
    Public Class MonthlyDOWRecurrence
        Inherits RecurrencePattern

        ''' <summary>
        ''' WeekNumberEnum is a value type, so this always holds some member, by default the one
        ''' whose value is 0, even when the caller never chose a week.
        ''' </summary>
        Private whichWeekField As WeekNumberEnum

        ''' <summary>
        ''' XmlSerializer pairs this flag with WhichWeek through the "Specified" naming rule:
        ''' WhichWeek is written only when the flag is True, and on reading the flag becomes True
        ''' when the element is present.
        ''' </summary>
        Private whichWeekFieldSpecified As Boolean

        ''' <summary>
        ''' Used together with WhichWeek and MonthsOfYear; both selector references start as Nothing
        ''' and are omitted from the XML until assigned.
        ''' </summary>
        Private daysOfWeekField As DaysOfWeekSelector

        Private monthsOfYearField As MonthsOfYearSelector

        '''<remarks/>
        Public Property WhichWeek() As WeekNumberEnum
            Get
                Return Me.whichWeekField
            End Get
            Set(ByVal value As WeekNumberEnum)
                Me.whichWeekField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property WhichWeekSpecified() As Boolean
            Get
                Return Me.whichWeekFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                ' Assigning WhichWeek does not set this flag, so callers must also set it to True
                ' or the chosen week is silently left out of the outgoing message.
                Me.whichWeekFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        Public Property DaysOfWeek() As DaysOfWeekSelector
            Get
                Return Me.daysOfWeekField
            End Get
            Set(ByVal value As DaysOfWeekSelector)
                Me.daysOfWeekField = value
            End Set
        End Property

        '''<remarks/>
        Public Property MonthsOfYear() As MonthsOfYearSelector
            Get
                Return Me.monthsOfYearField
            End Get
            Set(ByVal value As MonthsOfYearSelector)
                Me.monthsOfYearField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(NoSchedule)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ScheduleDefinition)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ScheduleReference)), _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.microsoft.com/sqlserver/2005/06/30/reporting/reportingservices")> _
    Public Class ScheduleDefinitionOrReference
    End Class

    '''<remarks/>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.microsoft.com/sqlserver/2005/06/30/reporting/reportingservices")> _
    Public Class ScheduleReference
        Inherits ScheduleDefinitionOrReference

        ''' <summary>
        ''' Names an existing schedule by its ID string; the ID is not checked here.
        ''' </summary>
        Private scheduleIDField As String

        ''' <summary>
        ''' A second, independent slot that can carry a full ScheduleDefinition next to the ID;
        ''' setting one does not clear or fill the other.
        ''' </summary>
        Private definitionField As ScheduleDefinition

        '''<remarks/>
        Public Property ScheduleID() As String
            Get
                Return Me.scheduleIDField
            End Get
            Set(ByVal value As String)
                Me.scheduleIDField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Definition() As ScheduleDefinition
            Get
                Return Me.definitionField
            End Get
            Set(ByVal value As ScheduleDefinition)
                ' NoSchedule, the sibling subtype below, has no members, so when it is stored in a
                ' ScheduleDefinitionOrReference member its xsi:type alone carries the meaning.
                Me.definitionField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.microsoft.com/sqlserver/2005/06/30/reporting/reportingservices")> _
    Public Class NoSchedule
        Inherits ScheduleDefinitionOrReference
    End Class

    '''<remarks/>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.microsoft.com/sqlserver/2005/06/30/reporting/reportingservices")> _
    Public Class ReportHistorySnapshot

        Private historyIDField As String

        ''' <summary>
        ''' Date is a value type, so an unset CreationDate is Date.MinValue rather than Nothing, and
        ''' it is always written.
        ''' </summary>
        Private creationDateField As Date

        ''' <summary>
        ''' Held as a 32-bit Integer, so values are capped at Integer.MaxValue.
        ''' </summary>
        Private sizeField As Integer

        '''<remarks/>
        Public Property HistoryID() As String
            Get
                Return Me.historyIDField
            End Get
            Set(ByVal value As String)
                Me.historyIDField = value
            End Set
        End Property

        '''<remarks/>
        Public Property CreationDate() As Date
            Get
                Return Me.creationDateField
            End Get
            Set(ByVal value As Date)
                Me.creationDateField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Size() As Integer
            Get
                Return Me.sizeField
            End Get
            Set(ByVal value As Integer)
                ' Stored as given; negative values are not rejected.
                Me.sizeField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.microsoft.com/sqlserver/2005/06/30/reporting/reportingservices")> _
    Public Class DataSourcePrompt

        ''' <summary>
        ''' All three members are strings that start as Nothing; any left unset are omitted from the
        ''' XML, not sent as empty elements.
        ''' </summary>
        Private nameField As String

        Private dataSourceIDField As String

        Private promptField As String

        '''<remarks/>
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set(ByVal value As String)
                Me.nameField = value
            End Set
        End Property

        '''<remarks/>
        Public Property DataSourceID() As String
            Get
                Return Me.dataSourceIDField
            End Get
            Set(ByVal value As String)
                ' The ID is kept separate from Name, so code that matches prompts to data sources
                ' has both keys available.
                Me.dataSourceIDField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Prompt() As String
            Get
                Return Me.promptField
            End Get
            Set(ByVal value As String)
                Me.promptField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.microsoft.com/sqlserver/2005/06/30/reporting/reportingservices")> _
    Public Class DataSource

        ''' <summary>
        ''' The name is stored as given; it is not checked against anything here.
        ''' </summary>
        Private nameField As String

        ''' <summary>
        ''' Typed as the base class so one field can hold any of the three subtypes listed on Item
        ''' below.
        ''' </summary>
        Private itemField As DataSourceDefinitionOrReference

        '''<remarks/>
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set(ByVal value As String)
                Me.nameField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("DataSourceDefinition", GetType(DataSourceDefinition)), _
         System.Xml.Serialization.XmlElementAttribute("DataSourceReference", GetType(DataSourceReference)), _
         System.Xml.Serialization.XmlElementAttribute("InvalidDataSourceReference", GetType(InvalidDataSourceReference))> _
        Public Property Item() As DataSourceDefinitionOrReference
            Get
                ' The three XmlElement attributes turn Item into a choice. On writing, the element
                ' name comes from the runtime type of the stored object, for example a
                ' DataSourceReference is written as a DataSourceReference element. On reading, the
                ' element name decides which subtype is created. A value of any other subtype has
                ' no element name to map to.
                Return Me.itemField
            End Get
            Set(ByVal value As DataSourceDefinitionOrReference)
                ' Replacing the value also replaces which element name is used on the next write,
                ' since the name follows the stored object's type.
                Me.itemField = value
            End Set
        End Property
    End Class

End Namespace
