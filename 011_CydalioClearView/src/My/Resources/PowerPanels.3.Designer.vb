Namespace My.Resources

    Partial Friend Class PowerPanels

        Friend Shared ReadOnly Property ELEMENT_DAX_EDITOR() As String
            Get
                Return ResourceManager.GetString("ELEMENT_DAX_EDITOR", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DEFAULT() As String
            Get
                Return ResourceManager.GetString("ELEMENT_DEFAULT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DEFAULT_DATA() As String
            Get
                Return ResourceManager.GetString("ELEMENT_DEFAULT_DATA", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DELETE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_DELETE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DELETE_SHEET() As String
            Get
                Return ResourceManager.GetString("ELEMENT_DELETE_SHEET", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DEPTH() As String
            Get
                Return ResourceManager.GetString("ELEMENT_DEPTH", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DESCENDING() As String
            Get
                Return ResourceManager.GetString("ELEMENT_DESCENDING", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DESCENDING_HIERARCHY() As String
            Get
                Return ResourceManager.GetString("ELEMENT_DESCENDING_HIERARCHY", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DESCRIPTION() As String
            Get
                Return ResourceManager.GetString("ELEMENT_DESCRIPTION", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DESIGN() As String
            Get
                Return ResourceManager.GetString("ELEMENT_DESIGN", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DIFFERENCE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_DIFFERENCE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DIFFERENCE_CALCULATIONS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_DIFFERENCE_CALCULATIONS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DIFFERENCE_CALCULATIONS_ALL() As String
            Get
                Return ResourceManager.GetString("ELEMENT_DIFFERENCE_CALCULATIONS_ALL", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DIMENSION() As String
            Get
                Return ResourceManager.GetString("ELEMENT_DIMENSION", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DIMENSION_POSITIONING() As String
            Get
                Return ResourceManager.GetString("ELEMENT_DIMENSION_POSITIONING", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DIMENSIONS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_DIMENSIONS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DIRECTION() As String
            Get
                Return ResourceManager.GetString("ELEMENT_DIRECTION", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DISCONNECT() As String
            Get
                Return ResourceManager.GetString("ELEMENT_DISCONNECT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DISPLAY() As String
            Get
                Return ResourceManager.GetString("ELEMENT_DISPLAY", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DISPLAYING() As String
            Get
                Return ResourceManager.GetString("ELEMENT_DISPLAYING", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DISTINCT_MEMBERS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_DISTINCT_MEMBERS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DISTINCT_MEMBERS_BOTH() As String
            Get
                Return ResourceManager.GetString("ELEMENT_DISTINCT_MEMBERS_BOTH", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DISTINCT_MEMBERS_COLUMN() As String
            Get
                Return ResourceManager.GetString("ELEMENT_DISTINCT_MEMBERS_COLUMN", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DISTINCT_MEMBERS_ROW() As String
            Get
                Return ResourceManager.GetString("ELEMENT_DISTINCT_MEMBERS_ROW", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DISTRIBUTION() As String
            Get
                Return ResourceManager.GetString("ELEMENT_DISTRIBUTION", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DO_NOT_SHOW_SAVE_AS_DIALOG() As String
            Get
                Return ResourceManager.GetString("ELEMENT_DO_NOT_SHOW_SAVE_AS_DIALOG", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DOTTED() As String
            Get
                Return ResourceManager.GetString("ELEMENT_DOTTED", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DOUBLE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_DOUBLE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DRILL_DOWN_CELL() As String
            Get
                Return ResourceManager.GetString("ELEMENT_DRILL_DOWN_CELL", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DRILL_DOWN_LEVEL() As String
            Get
                Return ResourceManager.GetString("ELEMENT_DRILL_DOWN_LEVEL", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DRILL_DOWN_LEVEL_EXTENDED() As String
            Get
                Return ResourceManager.GetString("ELEMENT_DRILL_DOWN_LEVEL_EXTENDED", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DRILL_DOWN_MEMBER() As String
            Get
                Return ResourceManager.GetString("ELEMENT_DRILL_DOWN_MEMBER", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DRILL_DOWN_MEMBER_EXTENDED() As String
            Get
                Return ResourceManager.GetString("ELEMENT_DRILL_DOWN_MEMBER_EXTENDED", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DRILL_DOWN_MORE_OPTIONS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_DRILL_DOWN_MORE_OPTIONS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DRILL_DOWN_SET() As String
            Get
                Return ResourceManager.GetString("ELEMENT_DRILL_DOWN_SET", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DRILL_DOWN_SET_EXTENDED() As String
            Get
                Return ResourceManager.GetString("ELEMENT_DRILL_DOWN_SET_EXTENDED", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DRILL_UP_CELL() As String
            Get
                Return ResourceManager.GetString("ELEMENT_DRILL_UP_CELL", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DRILL_UP_MEMBER() As String
            Get
                Return ResourceManager.GetString("ELEMENT_DRILL_UP_MEMBER", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DRILL_UP_MORE_OPTIONS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_DRILL_UP_MORE_OPTIONS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DRILL_UP_SET() As String
            Get
                Return ResourceManager.GetString("ELEMENT_DRILL_UP_SET", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DUPLICATE_SHEET() As String
            Get
                Return ResourceManager.GetString("ELEMENT_DUPLICATE_SHEET", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DYNAMIC_FUNCTION() As String
            Get
                Return ResourceManager.GetString("ELEMENT_DYNAMIC_FUNCTION", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_EDGE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_EDGE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_EDIT() As String
            Get
                Return ResourceManager.GetString("ELEMENT_EDIT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_EDITOR() As String
            Get
                Return ResourceManager.GetString("ELEMENT_EDITOR", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_EFFECTS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_EFFECTS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ELEVATION() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ELEVATION", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_EMPTY_OBJECTS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_EMPTY_OBJECTS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_EMPTY_VALUES() As String
            Get
                Return ResourceManager.GetString("ELEMENT_EMPTY_VALUES", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_EMPTY_VALUES_BOTH() As String
            Get
                Return ResourceManager.GetString("ELEMENT_EMPTY_VALUES_BOTH", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_EMPTY_VALUES_COLUMN() As String
            Get
                Return ResourceManager.GetString("ELEMENT_EMPTY_VALUES_COLUMN", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_EMPTY_VALUES_ROW() As String
            Get
                Return ResourceManager.GetString("ELEMENT_EMPTY_VALUES_ROW", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ENABLE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ENABLE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_END_COLOR() As String
            Get
                Return ResourceManager.GetString("ELEMENT_END_COLOR", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ENDS_WITH() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ENDS_WITH", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_EOL_MARKERS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_EOL_MARKERS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_EXECUTE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_EXECUTE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_EXECUTING() As String
            Get
                Return ResourceManager.GetString("ELEMENT_EXECUTING", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_EXISTING_SOLUTION() As String
            Get
                Return ResourceManager.GetString("ELEMENT_EXISTING_SOLUTION", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_EXIT() As String
            Get
                Return ResourceManager.GetString("ELEMENT_EXIT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_EXPLORERS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_EXPLORERS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_EXPORT() As String
            Get
                Return ResourceManager.GetString("ELEMENT_EXPORT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_EXPORT_EXCEL() As String
            Get
                Return ResourceManager.GetString("ELEMENT_EXPORT_EXCEL", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_EXTRACTING() As String
            Get
                Return ResourceManager.GetString("ELEMENT_EXTRACTING", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_FILL_COLOR() As String
            Get
                Return ResourceManager.GetString("ELEMENT_FILL_COLOR", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_FILL_STYLE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_FILL_STYLE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_FILLET() As String
            Get
                Return ResourceManager.GetString("ELEMENT_FILLET", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_FILTER_DATA() As String
            Get
                Return ResourceManager.GetString("ELEMENT_FILTER_DATA", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_FILTER_EXPLORER() As String
            Get
                Return ResourceManager.GetString("ELEMENT_FILTER_EXPLORER", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_FILTERS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_FILTERS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_FIND() As String
            Get
                Return ResourceManager.GetString("ELEMENT_FIND", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_FIND_DATA_SOURCE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_FIND_DATA_SOURCE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_FIRST() As String
            Get
                Return ResourceManager.GetString("ELEMENT_FIRST", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_FIRST_N_MEMBERS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_FIRST_N_MEMBERS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_FIRST_POINT() As String
            Get
                Return ResourceManager.GetString("ELEMENT_FIRST_POINT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_FIRST1() As String
            Get
                Return ResourceManager.GetString("ELEMENT_FIRST1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_FIXED_COLUMNS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_FIXED_COLUMNS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_FIXED_ROWS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_FIXED_ROWS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_FLAT() As String
            Get
                Return ResourceManager.GetString("ELEMENT_FLAT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_FOCUS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_FOCUS", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
