Imports System.Drawing

Namespace Constants
	
	Public Class XML
        '
        ' Constant strings used in XML data
        '
        ' xmlns property to identify the Reporting Services XML namespace
        Public Shared ReadOnly Property Reportxmlns() As String
            Get
                ' Namespace URIs are matched as exact strings, so the casing must stay as written.
                ' It differs from the designer namespace below ("sqlserver" here, "SQLServer"
                ' there).
                Return "http://schemas.microsoft.com/sqlserver/reporting/2008/01/reportdefinition"
            End Get
        End Property
        ' xmlns property to identify the Reporting Services RD design namespace
        Public Shared ReadOnly Property Reportxmlns_rd() As String
            Get
                ' Must match exactly, casing included, for the same reason as the report
                ' definition namespace above.
                Return "http://schemas.microsoft.com/SQLServer/reporting/reportdesigner"
            End Get
        End Property

        ' Configuration file root element name
        Public Const ELEMENT_SOLUTIONS As String = "Solutions"
        ' Configuration file element for each solution
        Public Const ELEMENT_SOLUTION As String = "Solution"
        ' Configuration file root element name for linked report servers
        Public Const ELEMENT_REPORT_SERVERS As String = "ReportServers"
        ' Configuration file element for each report server elements
        Public Const ELEMENT_REPORT_SERVER As String = "ReportServer"

        ' Constant node parsing string used to identify each manageable node property
        Public Const NODE_DISPLAY_NAME As String = "DisplayName"
        Public Const NODE_DOMAIN_NAME As String = "DomainName"
        Public Const NODE_SERVER_NAME As String = "ServerName"
        Public Const NODE_INSTANCE_NAME As String = "InstanceName"
        Public Const NODE_DATABASE_NAME As String = "DatabaseName"
        Public Const NODE_CUBE_NAME As String = "CubeName"
        Public Const NODE_MDX_COMMAND As String = "MdxCommand"
        Public Const NODE_USER_NAME As String = "UserName"
        Public Const NODE_PASSWORD As String = "Password"
        Public Const NODE_REGISTRATION_DATE As String = "RegistrationDate"
        Public Const NODE_DATA_SOURCE_TYPE As String = "DataSourceType"
        Public Const NODE_CONNECTION_STRING As String = "ConnectionString"
        ' Constant tree node property used as the default node replacement for online analysis
        Public Const NODE_DUMMY_CAPTION As String = "_node_Dummy_"

        ' Predefined XML and some common characters
        Public Const DOUBLE_QUOTES As String = """"
        Public Const TAG_OPENING As String = "<"
        Public Const TAG_CLOSING As String = ">"
        ''' <summary>
        ''' This opens an end tag ("&lt;/"), unlike XML_TAG_END, which closes an empty element
        ''' ("/&gt;").
        ''' </summary>
        Public Const TAG_END As String = "</"
        ''' <summary>
        ''' GetValidName removes this character from names, so a cleaned name never contains a path
        ''' delimiter.
        ''' </summary>
        Public Const PATH_DELIMITER As String = "\"
        Public Const OPERATOR_EQUAL_TO As String = "="
        Public Const OPERATOR_SINGLE_SPACE As String = " "


        ' Constant document element names in order of the hierarchy as in the resource files to parse the tags
        Public Const ELEMENT_ROOT As String = "Root"
        Public Const ELEMENT_USERS As String = "Users"
        Public Const ELEMENT_USER As String = "User"
        ''' <summary>
        ''' XML names are case-sensitive, so "GUID" does not match "Guid" or "guid" when reading.
        ''' </summary>
        Public Const ELEMENT_URL As String = "Url"
        Public Const ELEMENT_GUID As String = "GUID"
        Public Const PANEL_DIRECTION As String = "PanelDirection"
        Public Const PANEL_LAG As String = "PanelLag"
        Public Const ELEMENT_REGISTERED_SERVERS As String = "RegisteredServers"
        Public Const ELEMENT_REGISTERED_SERVER As String = "RegisteredServer"
        Public Const ELEMENT_REGISTERED_CONNECTIONS As String = "RegisteredConnections"
        Public Const ELEMENT_REGISTERED_CONNECTION As String = "RegisteredConnection"
        Public Const ELEMENT_DATABASES As String = "Databases"
        Public Const ELEMENT_CUBES As String = "Cubes"
        Public Const ELEMENT_SCOPE As String = "Scope"
        Public Const ELEMENT_MEASURE_GROUPS As String = "MeasureGroups"
        Public Const ELEMENT_MEASURES As String = "Measures"
        Public Const ELEMENT_DIMENSIONS As String = "Dimensions"
        Public Const ELEMENT_HIERARCHIES As String = "Hierarchies"
        Public Const ELEMENT_MEMBERS As String = "Members"
        Public Const ELEMENT_SETS As String = "Sets"
        Public Const ELEMENT_DIMENSION As String = "Dimension"
        Public Const ELEMENT_HIERARCHY As String = "Hierarchy"
        Public Const ELEMENT_MEMBER As String = "Member"
        Public Const ELEMENT_PARENT_MEMBER As String = "ParentMember"
        Public Const ELEMENT_SET As String = "Set"

        ' Named set groups operations
        Public Const ELEMENT_NAMED_SET_GROUPS As String = "NamedSetGroups"
        Public Const ELEMENT_NAMED_SET_GROUP As String = "NamedSetGroup"
        Public Const ELEMENT_NAMED_SETS As String = "NamedSets"
        Public Const ELEMENT_NAMED_SET As String = "NamedSet"

        ' Inner query parse tree operations
        Public Const ELEMENT_INNER_QUERY_GROUPS As String = "InnerQueryGroups"
        Public Const ELEMENT_INNER_QUERY_GROUP As String = "InnerQueryGroup"
        Public Const ELEMENT_INNER_QUERIES As String = "InnerQueries"
        Public Const ELEMENT_INNER_QUERY As String = "InnerQuery"

        ' Measure group and measure elements
        Public Const ELEMENT_MEASURE_GROUP As String = "MeasureGroup"
        Public Const ELEMENT_MEASURE As String = "Measure"
        ''' <summary>
        ''' The value contains a space, so it cannot be used as an XML element name as it stands.
        ''' GetValidName would turn it into "Default_Group".
        ''' </summary>
        Public Const ELEMENT_DEFAULT_GROUP As String = "Default Group"
        Public Const ELEMENT_COMMENTS As String = "Comments"
        Public Const ELEMENT_ALLOW_CASCADING As String = "AllowCascading"
        Public Const ELEMENT_ABC_ANALYSIS As String = "ABCAnalysis"

        ' Measure context menu template items for measure calculations
        Public Const MENU_MEASURE_TEMPLATE_1 As String = "Accumulated annual values"
        Public Const MENU_MEASURE_TEMPLATE_2 As String = "Accumulated quarterly values"
        Public Const MENU_MEASURE_TEMPLATE_3 As String = "Accumulated monthly values"
        Public Const MENU_MEASURE_TEMPLATE_4 As String = "Accumulated weekly values"
        Public Const MENU_MEASURE_TEMPLATE_5 As String = "Average annual values"
        Public Const MENU_MEASURE_TEMPLATE_6 As String = "Average quarterly values"
        Public Const MENU_MEASURE_TEMPLATE_7 As String = "Average monthly values"
        Public Const MENU_MEASURE_TEMPLATE_8 As String = "Average weekly values"

        ' Axis hierarchies, levels, members and functions
        Public Const ELEMENT_ROW_AXIS As String = "RowAxis"
        Public Const ELEMENT_COLUMN_AXIS As String = "ColumnAxis"
        Public Const ELEMENT_FILTER_AXIS As String = "FilterAxis"
        Public Const ELEMENT_DATA_AXIS As String = "DataAxis"
        Public Const ELEMENT_SUBCUBE_AXIS As String = "SubcubeAxis"
        Public Const ELEMENT_MEASURE_AXIS As String = "MeasureAxis"
        Public Const ELEMENT_PROPERTIES As String = "Properties"
        Public Const ELEMENT_PROPERTY As String = "Property"
        Public Const ELEMENT_STATIC_DATA As String = "StaticData"
        ''' <summary>
        ''' These short names are written to and read from the snapshot files, so changing a value
        ''' here changes the tag that is written and looked for.
        ''' </summary>
        Public Const ELEMENT_STATIC_QUERY_AXIS_MEMBERS As String = "SAMS"
        Public Const ELEMENT_STATIC_QUERY_AXIS_MEMBER As String = "SAM"
        Public Const ELEMENT_STATIC_NAME As String = "SN"
        Public Const ELEMENT_STATIC_UNIQUENAME As String = "SUN"
        Public Const ELEMENT_STATIC_DIMENSION_NAME As String = "SDN"
        Public Const ELEMENT_STATIC_DIMENSION_UNIQUENAME As String = "SDUN"
        Public Const ELEMENT_STATIC_HIERARCHY_NAME As String = "SHN"
        Public Const ELEMENT_STATIC_HIERARCHY_UNIQUENAME As String = "SHUN"
        Public Const ELEMENT_STATIC_LEVEL_NAME As String = "SLN"
        Public Const ELEMENT_STATIC_LEVEL_UNIQUENAME As String = "SLUN"
        Public Const ELEMENT_STATIC_LEVEL_DEPTH As String = "SLD"
        ''' <summary>
        ''' Same value as ELEMENT_R, but the two are separate constants, so changing one does not
        ''' change the other.
        ''' </summary>
        Public Const ATTRIBUTE_STATIC_ROW As String = "R"
        Public Const ATTRIBUTE_STATIC_COLUMN As String = "C"

        Public Const ELEMENT_QUERY_AXIS_HIERARCHIES As String = "AxisHierarchies"
        Public Const ELEMENT_QUERY_AXIS_HIERARCHY As String = "AxisHierarchy"
        Public Const ELEMENT_QUERY_AXIS_LEVELS As String = "AxisLevels"
        Public Const ELEMENT_QUERY_AXIS_LEVEL As String = "AxisLevel"
        Public Const ELEMENT_QUERY_AXIS_MEMBERS As String = "AxisMembers"
        Public Const ELEMENT_QUERY_AXIS_MEMBER As String = "AxisMember"
        Public Const ELEMENT_QUERY_AXIS_FUNCTIONS As String = "AxisFunctions"
        Public Const ELEMENT_QUERY_AXIS_FUNCTION As String = "AxisFunction"
        Public Const ELEMENT_PARALLEL_PERIODS As String = "ParallelPeriods"
        Public Const ELEMENT_PERIODS_TO_DATES As String = "PeriodsToDates"
        Public Const ELEMENT_PARALLEL_PERIOD As String = "ParallelPeriod"
        Public Const ELEMENT_PERIODS_TO_DATE As String = "PeriodsToDate"
        Public Const ELEMENT_LAG As String = "Lag"

        Public Const ELEMENT_REPORT_SHEETS As String = "ReportSheets"
        Public Const ELEMENT_REPORT_SHEET As String = "ReportSheet"
        Public Const ELEMENT_REPORT_GROUPS As String = "ReportGroups"
        Public Const ELEMENT_REPORT_GROUP As String = "ReportGroup"
        Public Const ELEMENT_REPORT_PANELS As String = "ReportPanels"
        Public Const ELEMENT_REPORT_PANEL As String = "ReportPanel"
        Public Const ELEMENT_NAME As String = "Name"
        Public Const ELEMENT_ID As String = "ID"
        Public Const ELEMENT_PANEL_ID As String = "PanelID"
        Public Const ELEMENT_DESCRIPTION As String = "Description"
        Public Const ELEMENT_TYPE As String = "Type"
        Public Const ELEMENT_DIRECTION As String = "Direction"
        Public Const ELEMENT_USAGE As String = "Usage"
        Public Const ELEMENT_SERVERS As String = "Servers"

        ' Data source elements
        Public Const ELEMENT_MDX_QUERY As String = "MdxQuery"
        Public Const ELEMENT_SQL_QUERY As String = "SqlQuery"
        Public Const ELEMENT_DAX_QUERY As String = "DAXQuery"
        Public Const ELEMENT_SEGMENTATION_STYLE As String = "Style"
        Public Const ELEMENT_SNAPSHOPT As String = "SnapShot"
        Public Const ELEMENT_SNAPSHOPT_QUERY As String = "SnapShotQuery"

        Public Const ELEMENT_CONFIGURATION As String = "Configuration"
        Public Const ELEMENT_COLORSCHEMA As String = "ColorSchema"
        Public Const ELEMENT_LANGUAGE As String = "Language"
        Public Const ELEMENT_SUPER_TOOL_TIP As String = "SuperToolTip"
        Public Const ELEMENT_SAVE_AS_EXCEL As String = "SaveAsExcel"
        Public Const ELEMENT_EDITOR_FONT As String = "EditorFont"

        ' Query text document element groups
        Public Const ELEMENT_MDX_CONNECTION As String = "MdxConnection"
        Public Const ELEMENT_SQL_CONNECTION As String = "SqlConnection"
        Public Const ELEMENT_DAX_CONNECTION As String = "DaxConnection"
        Public Const ELEMENT_DATASOURCE As String = "DataSource"
        Public Const ELEMENT_DATASOURCE_ID As String = "DataSourceID"
        Public Const ELEMENT_SERVER As String = "Server"
        Public Const ELEMENT_DATABASE As String = "Database"
        Public Const ELEMENT_CUBE As String = "Cube"
        ''' <summary>
        ''' Same value as NODE_CONNECTION_STRING; each must be changed on its own.
        ''' </summary>
        Public Const ELEMENT_CONNECTION_STRING As String = "ConnectionString"

        ''' <summary>
        ''' Same value as NODE_MDX_COMMAND, but it is a separate constant, so keep them in step when
        ''' changing either.
        ''' </summary>
        Public Const ELEMENT_MDX_COMMAND As String = "MdxCommand"
        Public Const ELEMENT_EXPRESSION As String = "Expression"
        ''' <summary>
        ''' Uppercase with an underscore, unlike the other element names here; element names are
        ''' case-sensitive, so the exact spelling matters.
        ''' </summary>
        Public Const ELEMENT_FORMAT_STRING As String = "FORMAT_STRING"
        Public Const ELEMENT_SOLVE_ORDER As String = "SOLVE_ORDER"
        Public Const ELEMENT_MDX_ORIGINAL As String = "Original"
        Public Const ELEMENT_MDX_CURRENT As String = "Current"
        Public Const ELEMENT_MDX_WITH As String = "With"
        Public Const ELEMENT_MDX_SELECT As String = "Select"
        Public Const ELEMENT_MDX_FROM As String = "From"
        Public Const ELEMENT_MDX_WHERE As String = "Where"
        Public Const ELEMENT_MDX_CELL_PROPERTIES As String = "CellProperties"
        Public Const ELEMENT_SQL_COMMAND As String = "SqlCommand"
        Public Const ELEMENT_DAX_COMMAND As String = "DaxCommand"

        ' Constant attributes used in the data source layers and static images
        Public Const ATTRIBUTE_VALUE As String = "value"
        Public Const ATTRIBUTE_GRAPH_TYPE As String = "GraphType"
        Public Const ATTRIBUTE_GRAPH_SHOW_LEGEND As String = "GraphShowLegend"
        Public Const ATTRIBUTE_GRAPH_SHOW_LABELS As String = "GraphShowLabels"
        Public Const ATTRIBUTE_GRAPH_SHOW_LABELS_X As String = "GraphShowLabelsX"
        Public Const ATTRIBUTE_GRAPH_SHOW_LABELS_Y As String = "GraphShowLabelsY"
        Public Const ATTRIBUTE_GRAPH_SHOW_INVERTED As String = "GraphShowInverted"
        Public Const ATTRIBUTE_GRAPH_SHOW_OUTLINE As String = "GraphShowOutline"
        Public Const ATTRIBUTE_GRAPH_SHOW_STACKED As String = "GraphShowStacked"
        Public Const ATTRIBUTE_GRAPH_DRAW_GRADIENT As String = "GraphDrawGradient"
        Public Const ATTRIBUTE_GRAPH_DRAW_HATCHED As String = "GraphDrawHatched"
        Public Const ATTRIBUTE_GRAPH_GRID_LINES_AXIS_X As String = "GraphGridLinesAxisX"
        Public Const ATTRIBUTE_GRAPH_GRID_LINES_AXIS_Y As String = "GraphGridLinesAxisY"
        Public Const ATTRIBUTE_GRAPH_AXIS_X_REVERSED As String = "GraphAxisXReversed"
        Public Const ATTRIBUTE_GRAPH_AXIS_X_VISIBLE As String = "GraphAxisXVisible"
        Public Const ATTRIBUTE_GRAPH_AXIS_Y_REVERSED As String = "GraphAxisYReversed"
        Public Const ATTRIBUTE_GRAPH_AXIS_Y_VISIBLE As String = "GraphAxisYVisible"
        Public Const ATTRIBUTE_GRAPH_SHOW_3D As String = "GraphShow3D"
        Public Const ATTRIBUTE_GRAPH_SHOW_3D_DEPTH As String = "GraphShow3DDepth"
        Public Const ATTRIBUTE_GRAPH_SHOW_3D_ELEVATION As String = "GraphShow3DElevation"
        Public Const ATTRIBUTE_GRAPH_SHOW_3D_ROTATION As String = "GraphShow3DRotation"
        Public Const ATTRIBUTE_GRAPH_SHOW_3D_SHADING As String = "GraphShow3DShading"
        Public Const ATTRIBUTE_GRAPH_CLUSTER_OVERLAP As String = "GraphClusterOverlap"
        Public Const ATTRIBUTE_GRAPH_CLUSTER_WIDTH As String = "GraphClusterWidth"
        Public Const ATTRIBUTE_GRAPH_OFFSET As String = "GraphOffset"
        Public Const ATTRIBUTE_GRAPH_LAST_MEASURE As String = "GraphLastMeasure"
        Public Const ATTRIBUTE_GRAPH_SCHEMA_NAME As String = "GraphSchemaName"

        ' Constant attributes for the subcube definitions
        Public Const ATTRIBUTE_VALUE_UNKNOWN As String = "(Unknown)"
        ''' <summary>
        ''' The parentheses and space mean this is a value, not a name. Passed through GetValidName
        ''' it would become "Not_Applicable".
        ''' </summary>
        Public Const ATTRIBUTE_VALUE_NOT_APPLICABLE As String = "(Not Applicable)"
        Public Const ATTRIBUTE_MEASURE_AXIS_POSITION As String = "MeasuresAxisPosition"
        Public Const ATTRIBUTE_MEASURE_NOT_SPECIFIED As String = "MeasureNotSpecified"

        ' Constant snapshot XML element and attribute strings
        Public Const ELEMENT_ROW As String = "Row"
        Public Const ELEMENT_COL As String = "Col"
        Public Const ELEMENT_COLUMN As String = "Column"
        ''' <summary>
        ''' Same value as ATTRIBUTE_STATIC_ROW; each constant must be changed on its own.
        ''' </summary>
        Public Const ELEMENT_R As String = "R"
        Public Const ELEMENT_C As String = "C"
        Public Const ELEMENT_FIXED_ROW_COUNT As String = "FixedRowCount"
        Public Const ELEMENT_FIXED_COLUMN_COUNT As String = "FixedColumnCount"
        Public Const ELEMENT_ROW_COUNT As String = "RowCount"
        Public Const ELEMENT_COLUMN_COUNT As String = "ColumnCount"
        Public Const ATTRIBUTE_LEVEL_UNIQUE_NAME As String = "LevelUniqueName"
        Public Const ATTRIBUTE_CELL_INDEX As String = "CellIndex"
        Public Const ATTRIBUTE_CELL_VALUE As String = "CellValue"
        Public Const ATTRIBUTE_CELL_FORMATTED_VALUE As String = "CellFormattedValue"
        Public Const ATTRIBUTE_CELL_NOTE As String = "CellNote"
        Public Const ATTRIBUTE_CELL_MEASURE As String = "CellMeasure"
        Public Const ATTRIBUTE_CELL_MEASURE_CAPTION As String = "CellMeasureCaption"

        '
        ' Encoding types
        '
        ' Unicode UCS Transformation Format,8-bit form, is the Internet's preferred character set,which will become the default charater set for XML
        Public Const XML_ENCODING_UTF8 As String = "UTF-8"
        ' ISO 10646 (16 bit)
        Public Const XML_ENCODING_UTF16 As String = "UTF-16"
        ' Windows Eastern European Latin 2 code Page (Unicode)
        Public Const XML_ENCODING_WINDOWS_1250 As String = "Windows-1250"
        ' Windows Latin a-l-Win-32 Standard Western Europe Character Configid for MS-DOS and MS Winder(Unicode)
        Public Const XML_ENCODING_WINDOWS_1252 As String = "Windows-1252"
        ' ISO 10646 Universal Multi-Octet Coded
        Public Const XML_ENCODING_ISO_10646_UCS_2 As String = "ISO-10646-UCS-2"
        ' ISO 10646 Universal Multi-Octet Coded
        Public Const XML_ENCODING_ISO_10646_UCS_4 As String = "ISO-10646-UCS-4"
        ' ANSI ASCO Standard 8-bit Latin Alphabet No 1 for Western-Europe languages
        Public Const XML_ENCODING_ISO_8859_1 As String = "ISO-8859-1"
        ' ISO 8-Bit Latin Alphabet No.2 for Eastern European languages
        Public Const XML_ENCODING_ISO_8859_2 As String = "ISO-8859-2"
        ' ISO 8-Bit Latin Alphabet No.3 Esperanto,Galician,Maltesse, Turkish languages
        Public Const XML_ENCODING_ISO_8859_3 As String = "ISO-8859-3"
        ' ISO 8-Bit Latin Alphabet No.4 Scandinavian/Baltic languages (Unicode)
        Public Const XML_ENCODING_ISO_8859_4 As String = "ISO-8859-4"
        ' ISO 8-Bit Latin/Cyrillic Alphabet for Slavic languages (Unicode)
        Public Const XML_ENCODING_ISO_8859_5 As String = "ISO-8859-5"
        ' ISO 8-Bit Latin/Arabic Alphabet for Arabic language (Extended Arabic Latin Alphabet code) (Unicode)
        Public Const XML_ENCODING_ISO_8859_6 As String = "ISO-8859-6"
        ' ISO 8-Bit Latin/Greek Alphabet for Modern Greek (European Latin Alphabet code) (Unicode)
        Public Const XML_ENCODING_ISO_8859_7 As String = "ISO-8859-7"
        ' ISO 8-Bit Latin/Hebrew Alphabet for Modern Hebrew (Unicode)
        Public Const XML_ENCODING_ISO_8859_8 As String = "ISO-8859-8"
        ' ISO 8859-9 8-Bit Latin/Turkish (Unicode)
        Public Const XML_ENCODING_ISO_8859_9 As String = "ISO-8859-9"
        ' ISO JIS X 0208-1997 7-bit
        Public Const XML_ENCODING_JIS_X_0208_1997_ISO_JP As String = "ISO-2022-JP"
        ' JIS X 0208-1997 Microsoft's Shift-JIS code page that subsumes the Code Page 932 (Unicode)
        Public Const XML_ENCODING_JIS_X_0208_1997_SHIFT_JIS As String = "Shift_JIS"
        ' JIS X 0208-1997 Microsoft's EUC Code Page1 in 932 (Unicode)
        Public Const XML_ENCODING_JIS_X_0208_1997_EUC_JP As String = "EUC-JP"

        ''' <summary>
        ''' The start header template has no encoding of its own, so this value is used when the
        ''' caller gives none. Text declared as UTF-16 must also be written in UTF-16.
        ''' </summary>
        Public Const XML_ENCODING_DEFAULT As String = XML_ENCODING_UTF16

        '
        ' Predefined DataTypes
        '
        ' character strings of arbitrary length
        Public Const XML_DATATYPE_STRING As String = "string"
        ' character strings no longer than 255 characters
        Public Const XML_DATATYPE_CHAR As String = "char"
        ' up to nineteen significant digits       
        Public Const XML_DATATYPE_INTEGER As String = "int"
        ' real numbers with up to seventeen significant digits 
        Public Const XML_DATATYPE_FLOAT As String = "float"
        ' real numbers with up to fourteen significant digits on the left and up to four significant digits on the right   
        Public Const XML_DATATYPE_NUMBER As String = "number"
        ''' <summary>
        ''' The two numbers allow 14 digits before and 4 after the decimal point, for example
        ''' 12345678901234.5678.
        ''' </summary>
        Public Const XML_DATATYPE_CURRENCY As String = "fixed.14.4"
        ' a date in the following form: yyyy-mm-dd
        Public Const XML_DATATYPE_DATE As String = "date"
        ' a date in the following form: yyyy-mm-ddThh:mm:ssZ 
        Public Const XML_DATATYPE_DATE_TZ As String = "date.tz"
        ' a time in the following form: hh:mm:ss
        Public Const XML_DATATYPE_TIME As String = "time"
        ' a time in the following form: hh:mm:ssZ
        Public Const XML_DATATYPE_TIME_TZ As String = "time.tz"
        ' a date in the following form: yyyy-mm-ddThh:mm:ss (Version 1.0) 
        Public Const XML_DATATYPE_DATETIME As String = "dateTime"
        ' a date in the following form: yyyy-mm-ddThh:mm:ssZ
        Public Const XML_DATATYPE_DATETIME_TZ As String = "dateTime.tz"
        ' a Boolean value
        Public Const XML_DATATYPE_BOOLEAN As String = "boolean"
        ' a sequence of the base64 digits that represents any binary value
        Public Const XML_DATATYPE_BIN_BASE64 As String = "bin.base64"
        ' a sequence of the hexdecimal digits that represents any binary value
        Public Const XML_DATATYPE_BIN_HEX As String = "bin.hex"
        ' a combination of a protocol and a resource locator
        Public Const XML_DATATYPE_URI As String = "uri"
        ' a hexadecimal digits representing octects
        Public Const XML_DATATYPE_UUID As String = "uuid"
        ' a character string that satisfies the constraints of XML ID attributes
        Public Const XML_DATATYPE_ID As String = "id"
        ' a character string that satisfies the constraints of XML IDREF attributes
        Public Const XML_DATATYPE_IDREF As String = "idref"
        ' a character string that satisfies the constraints of XML IDREFS attributes
        Public Const XML_DATATYPE_IDREFS As String = "idrefs"
        ' a character string that satisfies the constraints of XML NMTOKEN attributes
        Public Const XML_DATATYPE_NAME_TOKEN As String = "nmtoken"
        ' a character string that satisfies the constraints of XML NMREOCENS attributes 
        Public Const XML_DATATYPE_NAME_TOKENS As String = "nmtokens"
        ' a list of acceptable value-a set made up of other Datatypes
        Public Const XML_DATATYPE_ENUMERATION As String = "enumeration"
        ' a collection of data items
        Public Const XML_DATATYPE_COLLECTION As String = "collection"
        ' Default datatype
        Public Const XML_DATATYPE_DEFAULT As String = XML_DATATYPE_STRING

        '
        ' XML start header
        '
        Public Const XML_START_HEADER_TEMPLATE As String = "<?xml version='1.0' encoding='<EncodingType>'?>"

        '
        ' Stylesheet header type
        '
        Public Const XML_STYLESHEET_HEADER_TEMPLATE As String = "<?xml-stylesheet type='<StylesheetType>' href='<StylesheetLocation>'?>"

        '
        ' XML tag delimiters
        '
        Public Const XML_TAG_START As String = "<"
        ''' <summary>
        ''' Self-closing end of an empty element, as in &lt;Measure/&gt;. For the start of an end
        ''' tag use TAG_END.
        ''' </summary>
        Public Const XML_TAG_END As String = "/>"

        '
        ' Lower than/Greater than
        '
        Public Const XML_LEFT_BRACKET As String = "&lt;"
        ''' <summary>
        ''' Entity forms of &lt; and &gt;. Text between CDATA delimiters needs no such escaping.
        ''' </summary>
        Public Const XML_RIGHT_BRACKET As String = "&gt;"
        '
        ' Ampersand (And sign) used in names such as Excel&Co
        '
        Public Const XML_AMPERSAND As String = "&amp;"
        '
        ' Apostrophe (Single quote)
        '
        Public Const XML_SINGLE_QUOTE As String = "&apos;"
        '
        ' Quotation mark or double quote (Literal)
        '
        Public Const XML_DOUBLE_QUOTE As String = "&quot;"

        ' XML start and end elements
        Public Const XML_ELEMENT_START_TEMPLATE As String = "<ElementName>"
        ''' <summary>
        ''' Same placeholder word as the start template, so one replacement can serve both.
        ''' </summary>
        Public Const XML_ELEMENT_END_TEMPLATE As String = "</ElementName>"

        '
        ' This is for HTML to avoid complex character or tag formats like <b>Temp &nbsp; 12&#176;C</b>.
        '
        ' Formats the data received in any case as text in XML (tag format <![CDATA[<b>Temp &nbsp; 12&#176;C</b>]]>)
        ' while parsing XML you can pass on the content between the delimiters unchanged.
        ' When this format is used,the tags or the reverved characters xml entities lose their special meaning,you 
        ' can also include a reference to a Style Sheet in the XSL (in combination with XHTML)
        '
        Public Const XML_TAG_CDATA_START_INCOMPLETE As String = "<![CDATA["
        Public Const XML_TAG_CDATA_END_INCOMPLETE As String = "]]>"

        ' The ReportFieldMeasure will return an XML reference to be used by the report layout file which references the measure 
        ' by his unique name
        Default Public ReadOnly Property ReportFieldMeasure(ByVal MyMeasureName As String) As String
            Get
                ' The measure name is inserted as given between double quotes and is not escaped,
                ' so callers pass a name that is already valid inside an XML attribute value. The
                ' declaration says utf-8, not XML_ENCODING_DEFAULT.
                Return "<?xml version=""1.0"" encoding=""utf-8""?>" & _
                        "<Field xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" " & _
                        "xmlns:xsd=""http://www.w3.org/2001/XMLSchema"" xsi:type=""Measure"" " & _
                        "UniqueName=""" & MyMeasureName & """ />"
            End Get
        End Property
		
		Public Shared Function GetFontSize(ByVal MyFont As Font) As String
			' SizeInPoints.ToString follows the current culture, so a 9.75 pt font gives "9,75"
			' where the decimal separator is a comma. The comma is turned into a point, giving
			' "9.75pt" in every culture.
			Return Replace(MyFont.SizeInPoints.ToString, ",", ".") & "pt"
		End Function
		
		Public Shared Function GetFontHeight(ByVal MyFont As Font) As String
			' Font.Height is a whole number, so unlike GetFontSize no decimal separator needs
			' handling. The value is written as it is, followed by "pt".
			Return MyFont.Height.ToString & "pt"
		End Function
		
		''' <summary>
		''' Spaces, hyphens, points, ampersands, percent signs and semicolons become underscores,
		''' and the other listed characters are dropped. For example, "Sales (Net) 2.0" becomes
		''' "Sales_Net_2_0".
		''' </summary>
		Public Shared Function GetValidName(ByVal MyName As String) As String
			Dim TName As String
			Dim Result As String
			
			TName = MyName
			' No replacement inserts a character that a later line removes, so the order of these
			' steps does not change the result.
			TName = Replace(TName, " ", "_")
			TName = Replace(TName, "(", "")
			TName = Replace(TName, ")", "")
			TName = Replace(TName, "#", "")
			TName = Replace(TName, "-", "_")
			TName = Replace(TName, ".", "_")
			' Chr(92) used in file paths and as parameter delimiter
			TName = Replace(TName, "\", "")
			TName = Replace(TName, "/", "")
			' Reserved for naming tree nodes
			TName = Replace(TName, ":", "") ' chr58
			TName = Replace(TName, "*", "")
			TName = Replace(TName, "?", "")
			' Remove double quotes (Regression)
			TName = Replace(TName, DOUBLE_QUOTES, "")
			TName = Replace(TName, "<", "")
			TName = Replace(TName, ">", "")
			TName = Replace(TName, "|", "")
			TName = Replace(TName, "+", "")
			' This character is reserved for dimension unique names
			TName = Replace(TName, "$", "") ' chr36
			' Removed like the other reserved characters; it is not mapped to an underscore.
			TName = Replace(TName, "÷", "") ' chr247
			' Cannot use this reserved character in hoe to test value as query member(non empty)
			TName = Replace(TName, "&", "_")
			' This allows to use the character % in a name, but for class function calls 
			TName = Replace(TName, "%", "_") ' chr37
			' Reserved for use by NamedSets
			TName = Replace(TName, ";", "_")
			Result = TName
			Return Result
		End Function
		
		Public Shared Function IsEmptyColor(ByVal MyColor As Color) As Boolean
			' Color.Equals also compares the name and kind of the colour, not only ARGB.
			' Color.FromArgb(0, 0, 0, 0) and Color.Transparent are therefore not treated as empty.
			Return MyColor.Equals(Color.Empty)
		End Function
		
		''' <summary>
		''' Hex gives one digit for values below 16, so each channel is padded to two digits. For
		''' R=10, G=128, B=255 the result is "#0A80FF". Alpha is ignored, so Color.Empty and
		''' Color.Transparent both give "#000000".
		''' </summary>
		Public Shared Function GetHTMLColor(ByVal MyColor As Color) As String
			'
			' The color should be specified as a HTML string #hhhhhh (rrggbb)
			'
			Return "#" & Hex(MyColor.R).PadLeft(2, "0"c) & Hex(MyColor.G).PadLeft(2, "0"c) & Hex(MyColor.B).PadLeft(2, "0"c)
		End Function
	End Class

End Namespace
