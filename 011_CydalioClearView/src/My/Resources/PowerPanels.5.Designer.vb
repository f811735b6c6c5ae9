Option Strict On
Option Explicit On

Imports System

Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    Partial Friend Class PowerPanels

        Friend Shared ReadOnly Property ELEMENT_MATCH_WHOLE_WORD() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_MATCH_WHOLE_WORD", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MATCHING_BRACKET() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_MATCHING_BRACKET", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MAX() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_MAX", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MAX_MEMBERS() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_MAX_MEMBERS", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MAX_MEMBERS_TO_RETURN() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_MAX_MEMBERS_TO_RETURN", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MAX_NODES() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_MAX_NODES", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MDX_BUILDER() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_MDX_BUILDER", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MDX_COMMAND_CANNOT_BE_EMPTY() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_MDX_COMMAND_CANNOT_BE_EMPTY", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MDX_EDITOR() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_MDX_EDITOR", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MDX_FUNCTIONS() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_MDX_FUNCTIONS", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MEASURE() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_MEASURE", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MEASURE_ALL() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_MEASURE_ALL", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MEASURE_DATA() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_MEASURE_DATA", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MEASURE_GROUP() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_MEASURE_GROUP", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MEASURES() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_MEASURES", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MEDIUM() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_MEDIUM", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MEMBER_PROPERTIES() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_MEMBER_PROPERTIES", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MEMBER_PROPERTY_CONDITION() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_MEMBER_PROPERTY_CONDITION", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MEMBERS() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_MEMBERS", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MEMBERS_DATA() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_MEMBERS_DATA", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MENU_NEW() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_MENU_NEW", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MENU_OPEN() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_MENU_OPEN", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MICROSOFT_ANALYSIS_SERVER() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_MICROSOFT_ANALYSIS_SERVER", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MICROSOFT_SQL_SERVER() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_MICROSOFT_SQL_SERVER", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MIN() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_MIN", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MISCELLEANEOUS() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_MISCELLEANEOUS", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MORE() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_MORE", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MOVE_DOWN() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_MOVE_DOWN", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MOVE_LEFT() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_MOVE_LEFT", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MOVE_RIGHT() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_MOVE_RIGHT", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MOVE_TO_COLUMNS() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_MOVE_TO_COLUMNS", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MOVE_TO_FILTER() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_MOVE_TO_FILTER", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MOVE_TO_FILTER1() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_MOVE_TO_FILTER1", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MOVE_TO_ROWS() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_MOVE_TO_ROWS", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MOVE_UP() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_MOVE_UP", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_NAME() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_NAME", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_NAMED_SET() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_NAMED_SET", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_NAMED_SETS() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_NAMED_SETS", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_NATIVE() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_NATIVE", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_NEGATIVE() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_NEGATIVE", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_NEGATIVE_POINTS() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_NEGATIVE_POINTS", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_NEW_DASHBOARD() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_NEW_DASHBOARD", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_NEW_DATASOURCE() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_NEW_DATASOURCE", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_NEW_FOLDER() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_NEW_FOLDER", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_NEW_MEASURE_GROUP() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_NEW_MEASURE_GROUP", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_NEW_NAME() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_NEW_NAME", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_NEW_OBJECTS() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_NEW_OBJECTS", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_NEW_REPORT() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_NEW_REPORT", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_NEW_SHEET() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_NEW_SHEET", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_NEW_SOLUTION() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_NEW_SOLUTION", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_NEW_WINDOW() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_NEW_WINDOW", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_NO_BORDER() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_NO_BORDER", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_NO_DATA_TO_DISPLAY() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_NO_DATA_TO_DISPLAY", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_NODE_SIZE() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_NODE_SIZE", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_NONE() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_NONE", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_OBJECTS() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_OBJECTS", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_OCCURENCES() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_OCCURENCES", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_OFFSET() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_OFFSET", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_OLAP_DATA_SOURCE() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_OLAP_DATA_SOURCE", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_OLAP_OBJECTS() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_OLAP_OBJECTS", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_OLAP_REPORT() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_OLAP_REPORT", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_OLD_NAME() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_OLD_NAME", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_OLIVE_GREEN() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_OLIVE_GREEN", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_OPEN_EXISTING_OBJECT() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_OPEN_EXISTING_OBJECT", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_OPEN_IN_NEW_WINDOW() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_OPEN_IN_NEW_WINDOW", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_OPERATOR() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_OPERATOR", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_OPTIONS() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_OPTIONS", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ORGANIZE_MEASURES() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_ORGANIZE_MEASURES", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ORGANIZE_MEMBERS() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_ORGANIZE_MEMBERS", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ORIENTATION() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_ORIENTATION", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ORIGINAL_VALUE() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_ORIGINAL_VALUE", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_OUTSIDE() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_OUTSIDE", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PAGE_LAYOUT() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_PAGE_LAYOUT", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PAGE_LAYOUT_PAPER_SIZE() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_PAGE_LAYOUT_PAPER_SIZE", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PAGE_SETUP() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_PAGE_SETUP", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PANEL() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_PANEL", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PANELS() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_PANELS", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PAPER() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_PAPER", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARAM_DATA_TYPE_1() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_PARAM_DATA_TYPE_1", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARAM_DATA_TYPE_2() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_PARAM_DATA_TYPE_2", resourceCulture), String)
            End Get
        End Property
    End Class
End Namespace
