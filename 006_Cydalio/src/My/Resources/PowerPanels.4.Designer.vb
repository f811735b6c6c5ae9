Namespace My.Resources

    Partial Friend Class PowerPanels

        Friend Shared ReadOnly Property ELEMENT_FORECOLOR() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_FORECOLOR", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_FORMAT() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_FORMAT", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_FORMATTING() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_FORMATTING", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_FORMATTING_SERVER() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_FORMATTING_SERVER", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_FULL_STRUCTURE() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_FULL_STRUCTURE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_FUNCTIONS() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_FUNCTIONS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_GENERAL() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_GENERAL", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_GENERATE_FUNCTION() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_GENERATE_FUNCTION", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_GENERATE_FUNCTION_BOTH() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_GENERATE_FUNCTION_BOTH", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_GENERATE_FUNCTION_COLUMNS() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_GENERATE_FUNCTION_COLUMNS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_GENERATE_FUNCTION_ROWS() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_GENERATE_FUNCTION_ROWS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_GOTO_LINE() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_GOTO_LINE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_GRADIENT() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_GRADIENT", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_GRAPH() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_GRAPH", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_GREATER_THAN() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_GREATER_THAN", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_GREATER_THAN_OR_EQUAL() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_GREATER_THAN_OR_EQUAL", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_GREEN() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_GREEN", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_GREY() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_GREY", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_GROOVE() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_GROOVE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_HEADER() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_HEADER", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_HEADINGS() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_HEADINGS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_HELP() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_HELP", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_HIERARCHIES() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_HIERARCHIES", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_HIERARCHY() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_HIERARCHY", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_HIGH() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_HIGH", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_HIGH_AREA() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_HIGH_AREA", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_HIGH_HIGH() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_HIGH_HIGH", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_HIGH_LOW() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_HIGH_LOW", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_HIGH_POINT() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_HIGH_POINT", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_HIGH_RANK_HIGH_STABILITY() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_HIGH_RANK_HIGH_STABILITY", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_HIGH_RANK_LOW_STABILITY() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_HIGH_RANK_LOW_STABILITY", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_HIGHLIGHT() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_HIGHLIGHT", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_HISTORY() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_HISTORY", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_HISTORY_NEXT() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_HISTORY_NEXT", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_HISTORY_PREVIOUS() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_HISTORY_PREVIOUS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_HOME() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_HOME", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_HORIZONTAL() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_HORIZONTAL", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ICON_BAR() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_ICON_BAR", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ICON_SETS() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_ICON_SETS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_IN_DASHBOARD() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_IN_DASHBOARD", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_IN_SEPERATE_SHEETS() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_IN_SEPERATE_SHEETS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_INCLUDE_MEMBER_PROPERTY_CONDITION() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_INCLUDE_MEMBER_PROPERTY_CONDITION", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_INDEX() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_INDEX", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_INITIALISING_CUBE_EXPLORER() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_INITIALISING_CUBE_EXPLORER", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_INITIALISING_FILTER_EXPLORER() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_INITIALISING_FILTER_EXPLORER", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_INNER_FUNCTIONS() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_INNER_FUNCTIONS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_INSERT() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_INSERT", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_INSET() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_INSET", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_INTENSITY() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_INTENSITY", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ISOLATE() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_ISOLATE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_LANDSCAPE() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_LANDSCAPE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_LANGUAGE() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_LANGUAGE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_LARGE() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_LARGE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_LAST() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_LAST", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_LAST_DATA_UPDATE() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_LAST_DATA_UPDATE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_LAST_N_MEMBERS() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_LAST_N_MEMBERS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_LAST_POINT() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_LAST_POINT", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_LEFT() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_LEFT", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_LEVEL() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_LEVEL", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_LEVELS() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_LEVELS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_LIGHT() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_LIGHT", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_LINE_COLOR() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_LINE_COLOR", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_LINE_NUMBERS() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_LINE_NUMBERS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_LOAD() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_LOAD", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_LOCATION() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_LOCATION", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_LOSS() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_LOSS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_LOW() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_LOW", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_LOW_AREA() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_LOW_AREA", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_LOW_HIGH() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_LOW_HIGH", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_LOW_LOW() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_LOW_LOW", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_LOW_POINT() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_LOW_POINT", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_LOW_RANK_HIGH_STABILITY() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_LOW_RANK_HIGH_STABILITY", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_LOW_RANK_LOW_STABILITY() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_LOW_RANK_LOW_STABILITY", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MAIN_TABPAGES_ALIGNMENT() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_MAIN_TABPAGES_ALIGNMENT", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MARGINS() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_MARGINS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MARKER() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_MARKER", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MARKERS() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_MARKERS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MARKUP() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_MARKUP", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MATCH_CASE() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_MATCH_CASE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MATCH_WHOLE_WORD() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_MATCH_WHOLE_WORD", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MATCHING_BRACKET() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_MATCHING_BRACKET", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MAX() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_MAX", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MAX_MEMBERS() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_MAX_MEMBERS", resourceCulture),String)
            End Get
        End Property
    End Class
End Namespace
