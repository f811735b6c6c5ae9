' Writes a report definition through XmlSerializer, with a root element named Report in the same
' namespace as the other types here. A caller fills DataSources, DataSets and a Body whose
' ReportItems array holds tables. Each query refers to its data source only by the text in
' DataSourceName, and nothing here checks that this text matches some DataSourceType's Name.
' References left as Nothing are left out of the output rather than written as empty elements.
Imports System.Xml.Serialization

Namespace ReportDefinition2000

    ' The report definition's root and the element types under it that the classes of this folder
    ' lack and that a report saved from a document needs: its data sources, its data sets (a query
    ' and its fields) and a body holding its tables. Only the members that writer sets are here.

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition"),
     XmlRoot("Report", [Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition", IsNullable:=False)>
    Public Class Report
        ''' <summary>
        ''' Writes a DataSources wrapper with one DataSource child per array entry. IsNullable False
        ''' means a Nothing entry is left out instead of being written with xsi:nil.
        ''' </summary>
        <XmlArrayItem("DataSource", IsNullable:=False)>
        Public Property DataSources() As DataSourceType()
        <XmlArrayItem("DataSet", IsNullable:=False)>
        Public Property DataSets() As DataSetType()
        Public Property Body() As BodyType
        <XmlElement(DataType:="normalizedString")>
        Public Property Width() As String
    End Class

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>
    Public Class DataSourceType
        Public Property ConnectionProperties() As ConnectionPropertiesType
        ''' <summary>
        ''' Name is written as an attribute of DataSource, not as a child element.
        ''' </summary>
        <XmlAttribute(DataType:="normalizedString")>
        Public Property Name() As String
    End Class

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>
    Public Class ConnectionPropertiesType
        Public Property DataProvider() As String
        Public Property ConnectString() As String
    End Class

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>
    Public Class DataSetType
        <XmlArrayItem("Field", IsNullable:=False)>
        Public Property Fields() As FieldType()
        Public Property Query() As QueryType
        <XmlAttribute(DataType:="normalizedString")>
        Public Property Name() As String
    End Class

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>
    Public Class FieldType
        Public Property DataField() As String
        <XmlAttribute(DataType:="normalizedString")>
        Public Property Name() As String
    End Class

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>
    Public Class QueryType
        Public Property DataSourceName() As String
        Public Property CommandText() As String
    End Class

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>
    Public Class BodyType
        ''' <summary>
        ''' If an item's type is anything other than TableType, XmlSerializer throws
        ''' InvalidOperationException when the report is written.
        ''' </summary>
        <XmlArrayItem("Table", GetType(TableType), IsNullable:=False)>
        Public Property ReportItems() As Object()
        <XmlElement(DataType:="normalizedString")>
        Public Property Height() As String
    End Class

End Namespace
