Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    Partial Friend Class PowerPanels

        Friend Shared ReadOnly Property ELEMENT_PARAM_DATA_TYPE_8() As String
            Get
                Return ResourceManager.GetString("ELEMENT_PARAM_DATA_TYPE_8", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARAM_ITEM_TYPE_0() As String
            Get
                Return ResourceManager.GetString("ELEMENT_PARAM_ITEM_TYPE_0", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARAM_ITEM_TYPE_1() As String
            Get
                Return ResourceManager.GetString("ELEMENT_PARAM_ITEM_TYPE_1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARAM_ITEM_TYPE_10() As String
            Get
                Return ResourceManager.GetString("ELEMENT_PARAM_ITEM_TYPE_10", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARAM_ITEM_TYPE_11() As String
            Get
                Return ResourceManager.GetString("ELEMENT_PARAM_ITEM_TYPE_11", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARAM_ITEM_TYPE_12() As String
            Get
                Return ResourceManager.GetString("ELEMENT_PARAM_ITEM_TYPE_12", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARAM_ITEM_TYPE_13() As String
            Get
                Return ResourceManager.GetString("ELEMENT_PARAM_ITEM_TYPE_13", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARAM_ITEM_TYPE_2() As String
            Get
                Return ResourceManager.GetString("ELEMENT_PARAM_ITEM_TYPE_2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARAM_ITEM_TYPE_3() As String
            Get
                Return ResourceManager.GetString("ELEMENT_PARAM_ITEM_TYPE_3", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARAM_ITEM_TYPE_4() As String
            Get
                Return ResourceManager.GetString("ELEMENT_PARAM_ITEM_TYPE_4", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARAM_ITEM_TYPE_5() As String
            Get
                Return ResourceManager.GetString("ELEMENT_PARAM_ITEM_TYPE_5", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARAM_ITEM_TYPE_5A() As String
            Get
                Return ResourceManager.GetString("ELEMENT_PARAM_ITEM_TYPE_5A", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARAM_ITEM_TYPE_6() As String
            Get
                Return ResourceManager.GetString("ELEMENT_PARAM_ITEM_TYPE_6", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARAM_ITEM_TYPE_6A() As String
            Get
                Return ResourceManager.GetString("ELEMENT_PARAM_ITEM_TYPE_6A", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARAM_ITEM_TYPE_7() As String
            Get
                Return ResourceManager.GetString("ELEMENT_PARAM_ITEM_TYPE_7", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARAM_ITEM_TYPE_8() As String
            Get
                Return ResourceManager.GetString("ELEMENT_PARAM_ITEM_TYPE_8", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARAM_ITEM_TYPE_9() As String
            Get
                Return ResourceManager.GetString("ELEMENT_PARAM_ITEM_TYPE_9", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARAMETERS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_PARAMETERS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARSING_OBJECTS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_PARSING_OBJECTS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PASSWORD() As String
            Get
                Return ResourceManager.GetString("ELEMENT_PASSWORD", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PASTE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_PASTE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PASTE_AS_POWER_GRAPH() As String
            Get
                Return ResourceManager.GetString("ELEMENT_PASTE_AS_POWER_GRAPH", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PASTE_AS_POWER_GRAPH_D() As String
            Get
                Return ResourceManager.GetString("ELEMENT_PASTE_AS_POWER_GRAPH_D", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PASTE_AS_RANK_QUADRANT_GRAPH() As String
            Get
                Return ResourceManager.GetString("ELEMENT_PASTE_AS_RANK_QUADRANT_GRAPH", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PASTE_MEMBER() As String
            Get
                Return ResourceManager.GetString("ELEMENT_PASTE_MEMBER", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PASTE_PANEL() As String
            Get
                Return ResourceManager.GetString("ELEMENT_PASTE_PANEL", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PASTE_STYLE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_PASTE_STYLE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PERCENT() As String
            Get
                Return ResourceManager.GetString("ELEMENT_PERCENT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PERCENT_IN_SERIES() As String
            Get
                Return ResourceManager.GetString("ELEMENT_PERCENT_IN_SERIES", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PERCENT_IN_SERIES_CALCULATIONS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_PERCENT_IN_SERIES_CALCULATIONS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PERCENT_IN_SET() As String
            Get
                Return ResourceManager.GetString("ELEMENT_PERCENT_IN_SET", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PERCENT_IN_SET_CALCULATIONS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_PERCENT_IN_SET_CALCULATIONS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PICTURES() As String
            Get
                Return ResourceManager.GetString("ELEMENT_PICTURES", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PIVOT() As String
            Get
                Return ResourceManager.GetString("ELEMENT_PIVOT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PIVOT_FUNCTIONS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_PIVOT_FUNCTIONS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_POPULATING_CUBES() As String
            Get
                Return ResourceManager.GetString("ELEMENT_POPULATING_CUBES", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_POPULATING_DATABASES() As String
            Get
                Return ResourceManager.GetString("ELEMENT_POPULATING_DATABASES", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_POPULATING_DIMENSIONS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_POPULATING_DIMENSIONS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PORTRAIT() As String
            Get
                Return ResourceManager.GetString("ELEMENT_PORTRAIT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_POWERPANEL_OBJECT() As String
            Get
                Return ResourceManager.GetString("ELEMENT_POWERPANEL_OBJECT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_POWERPANELS_CLOSED() As String
            Get
                Return ResourceManager.GetString("ELEMENT_POWERPANELS_CLOSED", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_POWERPANELS_ON_WEB() As String
            Get
                Return ResourceManager.GetString("ELEMENT_POWERPANELS_ON_WEB", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PREPARING() As String
            Get
                Return ResourceManager.GetString("ELEMENT_PREPARING", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PREVIEW() As String
            Get
                Return ResourceManager.GetString("ELEMENT_PREVIEW", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PRINT() As String
            Get
                Return ResourceManager.GetString("ELEMENT_PRINT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PRINT_DOCUMENT() As String
            Get
                Return ResourceManager.GetString("ELEMENT_PRINT_DOCUMENT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PRINT_PREVIEW() As String
            Get
                Return ResourceManager.GetString("ELEMENT_PRINT_PREVIEW", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PROPERTIES() As String
            Get
                Return ResourceManager.GetString("ELEMENT_PROPERTIES", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PROPERTY() As String
            Get
                Return ResourceManager.GetString("ELEMENT_PROPERTY", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PUBLISH() As String
            Get
                Return ResourceManager.GetString("ELEMENT_PUBLISH", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_QUADRANT_COLORS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_QUADRANT_COLORS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_QUADRANT_GRAPH() As String
            Get
                Return ResourceManager.GetString("ELEMENT_QUADRANT_GRAPH", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_RAISED() As String
            Get
                Return ResourceManager.GetString("ELEMENT_RAISED", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_RANGE_DATA() As String
            Get
                Return ResourceManager.GetString("ELEMENT_RANGE_DATA", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_RANGES() As String
            Get
                Return ResourceManager.GetString("ELEMENT_RANGES", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_RANK() As String
            Get
                Return ResourceManager.GetString("ELEMENT_RANK", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_RANK_ACTUAL() As String
            Get
                Return ResourceManager.GetString("ELEMENT_RANK_ACTUAL", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_RANK_ANALYIS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_RANK_ANALYIS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_RANK_CALCULATIONS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_RANK_CALCULATIONS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_RANK_TREND() As String
            Get
                Return ResourceManager.GetString("ELEMENT_RANK_TREND", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_RATIO_CALCULATIONS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_RATIO_CALCULATIONS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_RATIO_CALCULATIONS_COLUMN() As String
            Get
                Return ResourceManager.GetString("ELEMENT_RATIO_CALCULATIONS_COLUMN", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_RATIO_CALCULATIONS_ROW() As String
            Get
                Return ResourceManager.GetString("ELEMENT_RATIO_CALCULATIONS_ROW", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_READY() As String
            Get
                Return ResourceManager.GetString("ELEMENT_READY", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_RED() As String
            Get
                Return ResourceManager.GetString("ELEMENT_RED", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_REDO() As String
            Get
                Return ResourceManager.GetString("ELEMENT_REDO", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_REFERENCE_POINT() As String
            Get
                Return ResourceManager.GetString("ELEMENT_REFERENCE_POINT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_REFRESH() As String
            Get
                Return ResourceManager.GetString("ELEMENT_REFRESH", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_REFRESH_ALL() As String
            Get
                Return ResourceManager.GetString("ELEMENT_REFRESH_ALL", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_REGISTER() As String
            Get
                Return ResourceManager.GetString("ELEMENT_REGISTER", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_REGISTER_NEW_REPORT_SERVER() As String
            Get
                Return ResourceManager.GetString("ELEMENT_REGISTER_NEW_REPORT_SERVER", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_RELATIVE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_RELATIVE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_REMOVE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_REMOVE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_REMOVE_GROUP() As String
            Get
                Return ResourceManager.GetString("ELEMENT_REMOVE_GROUP", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_REMOVE_PANEL() As String
            Get
                Return ResourceManager.GetString("ELEMENT_REMOVE_PANEL", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_REMOVING() As String
            Get
                Return ResourceManager.GetString("ELEMENT_REMOVING", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_RENAME() As String
            Get
                Return ResourceManager.GetString("ELEMENT_RENAME", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_REPLACE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_REPLACE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_REPLACE_ALL() As String
            Get
                Return ResourceManager.GetString("ELEMENT_REPLACE_ALL", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_REPLACE_CONNECTION() As String
            Get
                Return ResourceManager.GetString("ELEMENT_REPLACE_CONNECTION", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
