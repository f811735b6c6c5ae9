Namespace My.Resources

    Partial Friend Class PowerPanels

        Friend Shared ReadOnly Property ELEMENT_FOLDER() As String
            Get
                Return ResourceManager.GetString("ELEMENT_FOLDER", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_FONT() As String
            Get
                Return ResourceManager.GetString("ELEMENT_FONT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_FOOTER() As String
            Get
                Return ResourceManager.GetString("ELEMENT_FOOTER", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_FORECOLOR() As String
            Get
                Return ResourceManager.GetString("ELEMENT_FORECOLOR", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_FORMAT() As String
            Get
                Return ResourceManager.GetString("ELEMENT_FORMAT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_FORMATTING() As String
            Get
                Return ResourceManager.GetString("ELEMENT_FORMATTING", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_FORMATTING_SERVER() As String
            Get
                Return ResourceManager.GetString("ELEMENT_FORMATTING_SERVER", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_FULL_STRUCTURE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_FULL_STRUCTURE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_FUNCTIONS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_FUNCTIONS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_GENERAL() As String
            Get
                Return ResourceManager.GetString("ELEMENT_GENERAL", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_GENERATE_FUNCTION() As String
            Get
                Return ResourceManager.GetString("ELEMENT_GENERATE_FUNCTION", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_GENERATE_FUNCTION_BOTH() As String
            Get
                Return ResourceManager.GetString("ELEMENT_GENERATE_FUNCTION_BOTH", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_GENERATE_FUNCTION_COLUMNS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_GENERATE_FUNCTION_COLUMNS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_GENERATE_FUNCTION_ROWS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_GENERATE_FUNCTION_ROWS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_GOTO_LINE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_GOTO_LINE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_GRADIENT() As String
            Get
                Return ResourceManager.GetString("ELEMENT_GRADIENT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_GRAPH() As String
            Get
                Return ResourceManager.GetString("ELEMENT_GRAPH", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_GREATER_THAN() As String
            Get
                Return ResourceManager.GetString("ELEMENT_GREATER_THAN", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_GREATER_THAN_OR_EQUAL() As String
            Get
                Return ResourceManager.GetString("ELEMENT_GREATER_THAN_OR_EQUAL", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_GREEN() As String
            Get
                Return ResourceManager.GetString("ELEMENT_GREEN", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_GREY() As String
            Get
                Return ResourceManager.GetString("ELEMENT_GREY", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_GROOVE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_GROOVE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_HEADER() As String
            Get
                Return ResourceManager.GetString("ELEMENT_HEADER", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_HEADINGS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_HEADINGS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_HELP() As String
            Get
                Return ResourceManager.GetString("ELEMENT_HELP", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_HIERARCHIES() As String
            Get
                Return ResourceManager.GetString("ELEMENT_HIERARCHIES", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_HIERARCHY() As String
            Get
                Return ResourceManager.GetString("ELEMENT_HIERARCHY", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_HIGH() As String
            Get
                Return ResourceManager.GetString("ELEMENT_HIGH", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_HIGH_AREA() As String
            Get
                Return ResourceManager.GetString("ELEMENT_HIGH_AREA", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_HIGH_HIGH() As String
            Get
                Return ResourceManager.GetString("ELEMENT_HIGH_HIGH", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_HIGH_LOW() As String
            Get
                Return ResourceManager.GetString("ELEMENT_HIGH_LOW", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_HIGH_POINT() As String
            Get
                Return ResourceManager.GetString("ELEMENT_HIGH_POINT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_HIGH_RANK_HIGH_STABILITY() As String
            Get
                Return ResourceManager.GetString("ELEMENT_HIGH_RANK_HIGH_STABILITY", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_HIGH_RANK_LOW_STABILITY() As String
            Get
                Return ResourceManager.GetString("ELEMENT_HIGH_RANK_LOW_STABILITY", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_HIGHLIGHT() As String
            Get
                Return ResourceManager.GetString("ELEMENT_HIGHLIGHT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_HISTORY() As String
            Get
                Return ResourceManager.GetString("ELEMENT_HISTORY", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_HISTORY_NEXT() As String
            Get
                Return ResourceManager.GetString("ELEMENT_HISTORY_NEXT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_HISTORY_PREVIOUS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_HISTORY_PREVIOUS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_HOME() As String
            Get
                Return ResourceManager.GetString("ELEMENT_HOME", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_HORIZONTAL() As String
            Get
                Return ResourceManager.GetString("ELEMENT_HORIZONTAL", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ICON_BAR() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ICON_BAR", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ICON_SETS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ICON_SETS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_IN_DASHBOARD() As String
            Get
                Return ResourceManager.GetString("ELEMENT_IN_DASHBOARD", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_IN_SEPERATE_SHEETS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_IN_SEPERATE_SHEETS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_INCLUDE_MEMBER_PROPERTY_CONDITION() As String
            Get
                Return ResourceManager.GetString("ELEMENT_INCLUDE_MEMBER_PROPERTY_CONDITION", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_INDEX() As String
            Get
                Return ResourceManager.GetString("ELEMENT_INDEX", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_INITIALISING_CUBE_EXPLORER() As String
            Get
                Return ResourceManager.GetString("ELEMENT_INITIALISING_CUBE_EXPLORER", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_INITIALISING_FILTER_EXPLORER() As String
            Get
                Return ResourceManager.GetString("ELEMENT_INITIALISING_FILTER_EXPLORER", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_INNER_FUNCTIONS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_INNER_FUNCTIONS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_INSERT() As String
            Get
                Return ResourceManager.GetString("ELEMENT_INSERT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_INSET() As String
            Get
                Return ResourceManager.GetString("ELEMENT_INSET", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_INTENSITY() As String
            Get
                Return ResourceManager.GetString("ELEMENT_INTENSITY", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ISOLATE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ISOLATE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_LANDSCAPE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_LANDSCAPE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_LANGUAGE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_LANGUAGE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_LARGE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_LARGE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_LAST() As String
            Get
                Return ResourceManager.GetString("ELEMENT_LAST", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_LAST_DATA_UPDATE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_LAST_DATA_UPDATE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_LAST_N_MEMBERS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_LAST_N_MEMBERS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_LAST_POINT() As String
            Get
                Return ResourceManager.GetString("ELEMENT_LAST_POINT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_LEFT() As String
            Get
                Return ResourceManager.GetString("ELEMENT_LEFT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_LEVEL() As String
            Get
                Return ResourceManager.GetString("ELEMENT_LEVEL", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_LEVELS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_LEVELS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_LIGHT() As String
            Get
                Return ResourceManager.GetString("ELEMENT_LIGHT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_LINE_COLOR() As String
            Get
                Return ResourceManager.GetString("ELEMENT_LINE_COLOR", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_LINE_NUMBERS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_LINE_NUMBERS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_LOAD() As String
            Get
                Return ResourceManager.GetString("ELEMENT_LOAD", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_LOCATION() As String
            Get
                Return ResourceManager.GetString("ELEMENT_LOCATION", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_LOSS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_LOSS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_LOW() As String
            Get
                Return ResourceManager.GetString("ELEMENT_LOW", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_LOW_AREA() As String
            Get
                Return ResourceManager.GetString("ELEMENT_LOW_AREA", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_LOW_HIGH() As String
            Get
                Return ResourceManager.GetString("ELEMENT_LOW_HIGH", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_LOW_LOW() As String
            Get
                Return ResourceManager.GetString("ELEMENT_LOW_LOW", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_LOW_POINT() As String
            Get
                Return ResourceManager.GetString("ELEMENT_LOW_POINT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_LOW_RANK_HIGH_STABILITY() As String
            Get
                Return ResourceManager.GetString("ELEMENT_LOW_RANK_HIGH_STABILITY", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_LOW_RANK_LOW_STABILITY() As String
            Get
                Return ResourceManager.GetString("ELEMENT_LOW_RANK_LOW_STABILITY", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MAIN_TABPAGES_ALIGNMENT() As String
            Get
                Return ResourceManager.GetString("ELEMENT_MAIN_TABPAGES_ALIGNMENT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MARGINS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_MARGINS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MARKER() As String
            Get
                Return ResourceManager.GetString("ELEMENT_MARKER", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MARKERS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_MARKERS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MARKUP() As String
            Get
                Return ResourceManager.GetString("ELEMENT_MARKUP", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MATCH_CASE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_MATCH_CASE", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
