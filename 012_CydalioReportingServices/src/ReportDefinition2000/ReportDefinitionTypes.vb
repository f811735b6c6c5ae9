' Gives XmlSerializer a type in the report definition's XML namespace for each element and each
' enumerated attribute value that the report classes carry. A member typed as one of the empty
' classes is written as a bare element. When a document is read into it, none of its children are
' mapped. Each enum is written and read by its member names, so those names must match the
' schema's values exactly. Each member's underlying number follows its position, counting from
' zero.
Imports System.Xml.Serialization

Namespace ReportDefinition2000

    ' The report definition's element types that the classes of this folder name. Their own content
    ' is not read or written by the program, so each is an empty element here.

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>
    Public Class StyleType
    End Class

    ''' <summary>
    ''' Like StyleType, this class has no members, so serializing an instance yields only the tag
    ''' with its namespace. When reading, XmlSerializer skips the child elements it cannot map, so
    ''' their content is lost on a read-then-write round trip.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>
    Public Class VisibilityType
    End Class

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>
    Public Class ActionType
    End Class

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>
    Public Class CustomType
    End Class

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>
    Public Class FilterType
    End Class

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>
    Public Class GroupingType
    End Class

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>
    Public Class SortByType
    End Class

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>
    Public Class TitleType
    End Class

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>
    Public Class LegendType
    End Class

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>
    Public Class AxisType
    End Class

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>
    Public Class CategoryAxisType
    End Class

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>
    Public Class ChartSeriesType
    End Class

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>
    Public Class SeriesGroupingType
    End Class

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>
    Public Class CategoryGroupingType
    End Class

    ''' <summary>
    ''' ParameterType is empty too, so a parameter read into it keeps none of its settings, and
    ''' writing it back yields an empty element.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>
    Public Class ParameterType
    End Class

    ' The values the report definition schema allows for these attributes.

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>
    Public Enum ListTypeDataElementOutput
        ''' <summary>
        ''' Output is the first member, so it has value 0, which is what any unset field of this
        ''' enum holds; XmlSerializer writes the text Output for it. The same four names in the same
        ''' order recur in every four-member DataElementOutput enum below, so a cast between two of
        ''' them keeps the meaning.
        ''' </summary>
        Output
        NoOutput
        ContentsOnly
        Auto
    End Enum

    ''' <summary>
    ''' Only Output (0) and NoOutput (1) exist here. If text such as ContentsOnly is read into a
    ''' field of this type, XmlSerializer throws InvalidOperationException instead of mapping it.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>
    Public Enum ListTypeDataInstanceElementOutput
        Output
        NoOutput
    End Enum

    ''' <summary>
    ''' Column is value 0, so a chart type field that is never set holds Column. Stock is value 8,
    ''' the last of nine.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>
    Public Enum ChartTypeType
        Column
        Bar
        Line
        Pie
        Scatter
        Bubble
        Area
        Doughnut
        Stock
    End Enum

    ''' <summary>
    ''' Line here is a different member from ChartTypeType.Line. Both serialize as the text Line,
    ''' but they belong to different types, and an explicit cast between them maps by number, not by
    ''' name: Line is 5 here and 2 in ChartTypeType.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>
    Public Enum ChartTypeSubtype
        Stacked
        PercentStacked
        Plain
        Smooth
        Exploded
        Line
        SmoothLine
        HighLowClose
        OpenHighLowClose
        Candlestick
    End Enum

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>
    Public Enum ChartTypePalette
        ''' <summary>
        ''' Default is bracketed because it is a Visual Basic keyword. The brackets are not part of
        ''' the name, so it is written and read as the text Default, and as value 0 it is also what
        ''' an unset palette holds.
        ''' </summary>
        [Default]
        EarthTones
        Excel
        GrayScale
        Light
        Pastel
        SemiTransparent
    End Enum

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>
    Public Enum ChartTypeDataElementOutput
        Output
        NoOutput
        ContentsOnly
        Auto
    End Enum

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>
    Public Enum ChartTypeChartElementOutput
        Output
        NoOutput
    End Enum

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>
    Public Enum ThreeDPropertiesTypeShading
        ''' <summary>
        ''' None is 0, so an unset shading field holds None.
        ''' </summary>
        None
        Simple
        Real
    End Enum

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>
    Public Enum ThreeDPropertiesTypeDrawingStyle
        Cube
        Cylinder
    End Enum

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>
    Public Enum ThreeDPropertiesTypeProjectionMode
        Perspective
        Orthographic
    End Enum

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>
    Public Enum CustomReportItemTypeDataElementOutput
        Output
        NoOutput
        ContentsOnly
        Auto
    End Enum

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>
    Public Enum ImageTypeSource
        External
        Embedded
        Database
    End Enum

    ''' <summary>
    ''' AutoSize, at 0, is the value an unset sizing field holds.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>
    Public Enum ImageTypeSizing
        AutoSize
        Fit
        FitProportional
        Clip
    End Enum

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>
    Public Enum ImageTypeDataElementOutput
        Output
        NoOutput
        ContentsOnly
        Auto
    End Enum

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>
    Public Enum LineTypeDataElementOutput
        Output
        NoOutput
        ContentsOnly
        Auto
    End Enum

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>
    Public Enum RectangleTypeDataElementOutput
        Output
        NoOutput
        ContentsOnly
        Auto
    End Enum

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>
    Public Enum SubreportTypeDataElementOutput
        Output
        NoOutput
        ContentsOnly
        Auto
    End Enum

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>
    Public Enum SubtotalTypeDataElementOutput
        Output
        NoOutput
        ContentsOnly
        Auto
    End Enum

    ''' <summary>
    ''' Before is 0 and After is 1, so an unset subtotal position holds Before.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>
    Public Enum SubtotalTypePosition
        Before
        After
    End Enum

    ''' <summary>
    ''' LTR and RTL keep their capitals in the XML because XmlSerializer writes member names exactly
    ''' as declared. LTR, at 0, is an unset field's value.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>
    Public Enum MatrixTypeLayoutDirection
        LTR
        RTL
    End Enum

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>
    Public Enum MatrixTypeDataElementOutput
        Output
        NoOutput
        ContentsOnly
        Auto
    End Enum

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>
    Public Enum MatrixTypeCellDataElementOutput
        Output
        NoOutput
    End Enum

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>
    Public Enum TextboxTypeDataElementOutput
        Output
        NoOutput
        ContentsOnly
        Auto
    End Enum

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>
    Public Enum TextboxTypeDataElementStyle
        ''' <summary>
        ''' Auto comes first here, while in the DataElementOutput enums it is last. So an unset
        ''' style field holds Auto (0), but an unset output field holds Output (0).
        ''' </summary>
        Auto
        AttributeNormal
        ElementNormal
    End Enum

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>
    Public Enum TableTypeDataElementOutput
        Output
        NoOutput
        ContentsOnly
        Auto
    End Enum

    <Serializable(), XmlType([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>
    Public Enum TableTypeDetailDataElementOutput
        Output
        NoOutput
        ContentsOnly
        Auto
    End Enum

End Namespace
