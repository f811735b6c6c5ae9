Namespace My.Resources

    Partial Friend Class PowerPanels

        Friend Shared ReadOnly Property ELEMENT_REPLACE_DATA_SOURCE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_REPLACE_DATA_SOURCE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_REPLACE_WITH() As String
            Get
                Return ResourceManager.GetString("ELEMENT_REPLACE_WITH", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_REPORT() As String
            Get
                Return ResourceManager.GetString("ELEMENT_REPORT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_REPORT_GROUP() As String
            Get
                Return ResourceManager.GetString("ELEMENT_REPORT_GROUP", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_REPORTING_SERVICES() As String
            Get
                Return ResourceManager.GetString("ELEMENT_REPORTING_SERVICES", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_REPOSITORY() As String
            Get
                Return ResourceManager.GetString("ELEMENT_REPOSITORY", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_RIGHT() As String
            Get
                Return ResourceManager.GetString("ELEMENT_RIGHT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ROOT_NODE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ROOT_NODE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ROTATION() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ROTATION", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ROW_AXIS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ROW_AXIS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ROW_AXIS_TOTAL() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ROW_AXIS_TOTAL", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ROW_CELLS_TOTAL() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ROW_CELLS_TOTAL", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ROW_DATA() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ROW_DATA", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ROW_HIERARCHIES() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ROW_HIERARCHIES", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_RUN_ANALYSIS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_RUN_ANALYSIS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SAVE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SAVE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SAVE_AND_OPEN_FROM_DIRECTORY() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SAVE_AND_OPEN_FROM_DIRECTORY", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SAVE_AS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SAVE_AS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SAVING_AS_EXCEL() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SAVING_AS_EXCEL", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SCALE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SCALE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SCAN() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SCAN", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SEARCH_FOR() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SEARCH_FOR", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SEARCH_MEMBERS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SEARCH_MEMBERS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SEARCH_TYPE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SEARCH_TYPE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SEGEMENTATION_ANALYIS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SEGEMENTATION_ANALYIS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SEGMENT() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SEGMENT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SEGMENTATION() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SEGMENTATION", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SEGMENTATION_BASED_ON() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SEGMENTATION_BASED_ON", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SEGMENTS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SEGMENTS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SELECT() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SELECT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SELECT_ALL() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SELECT_ALL", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SELECT_DATA_SOURCE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SELECT_DATA_SOURCE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SELECT_MEMBERS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SELECT_MEMBERS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SELECT_SEGMENT_TO_ANALYZE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SELECT_SEGMENT_TO_ANALYZE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SELECTED_FIELD() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SELECTED_FIELD", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SELECTED_ITEM() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SELECTED_ITEM", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SELECTED_MEASURE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SELECTED_MEASURE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SELECTED_MEMBER_GRAPH() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SELECTED_MEMBER_GRAPH", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SELECTED_MEMBERS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SELECTED_MEMBERS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SELECTED_NODE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SELECTED_NODE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SEND() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SEND", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SEND_AS_EXCEL() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SEND_AS_EXCEL", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SERIES() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SERIES", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SERVER() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SERVER", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SETS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SETS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SETTINGS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SETTINGS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SHADOW() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SHADOW", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SHAPE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SHAPE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SHEET() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SHEET", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SHIFT() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SHIFT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SHOW() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SHOW", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SHOW_ALL_PROPERTIES() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SHOW_ALL_PROPERTIES", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SHOW_ALL_SOLUTIONS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SHOW_ALL_SOLUTIONS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SHOW_CURRENT_SOLUTION() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SHOW_CURRENT_SOLUTION", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SHOW_HIDE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SHOW_HIDE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SHOW_IN_BOTH() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SHOW_IN_BOTH", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SHOW_IN_REPORT() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SHOW_IN_REPORT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SHOW_IN_TOOLTIP() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SHOW_IN_TOOLTIP", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SHOW_TABS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SHOW_TABS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SILVER() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SILVER", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SIMPLE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SIMPLE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SIMPLE_CALCULATIONS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SIMPLE_CALCULATIONS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SIMPLE_DIFFERENCE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SIMPLE_DIFFERENCE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SIMPLE_DIFFERENCE_PERCENT() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SIMPLE_DIFFERENCE_PERCENT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SIMPLE_PRODUCT() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SIMPLE_PRODUCT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SIMPLE_RATIO() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SIMPLE_RATIO", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SIMPLE_SUM() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SIMPLE_SUM", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SIMULATION() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SIMULATION", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SIMULATION_SOURCE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SIMULATION_SOURCE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SIMULATION_TYPE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SIMULATION_TYPE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SINGLE_ROW_COLUMN() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SINGLE_ROW_COLUMN", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SMALL() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SMALL", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SMALLER_THAN() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SMALLER_THAN", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SMALLER_THAN_OR_EQUAL() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SMALLER_THAN_OR_EQUAL", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SNAPSHOT() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SNAPSHOT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SOFT() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SOFT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SOLUTION() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SOLUTION", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SOLUTIONS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SOLUTIONS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SORT() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SORT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SQL_COMMAND_CANNOT_BE_EMPTY() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SQL_COMMAND_CANNOT_BE_EMPTY", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SQL_DATA_SOURCE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SQL_DATA_SOURCE", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
