Namespace My.Resources

    Partial Friend Class PowerPanels

        Friend Shared ReadOnly Property ELEMENT_PARAM_DATA_TYPE_3() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_PARAM_DATA_TYPE_3", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARAM_DATA_TYPE_4() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_PARAM_DATA_TYPE_4", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARAM_DATA_TYPE_5() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_PARAM_DATA_TYPE_5", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARAM_DATA_TYPE_6() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_PARAM_DATA_TYPE_6", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARAM_DATA_TYPE_7() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_PARAM_DATA_TYPE_7", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARAM_DATA_TYPE_8() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_PARAM_DATA_TYPE_8", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARAM_ITEM_TYPE_0() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_PARAM_ITEM_TYPE_0", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARAM_ITEM_TYPE_1() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_PARAM_ITEM_TYPE_1", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARAM_ITEM_TYPE_10() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_PARAM_ITEM_TYPE_10", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARAM_ITEM_TYPE_11() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_PARAM_ITEM_TYPE_11", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARAM_ITEM_TYPE_12() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_PARAM_ITEM_TYPE_12", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARAM_ITEM_TYPE_13() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_PARAM_ITEM_TYPE_13", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARAM_ITEM_TYPE_2() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_PARAM_ITEM_TYPE_2", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARAM_ITEM_TYPE_3() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_PARAM_ITEM_TYPE_3", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARAM_ITEM_TYPE_4() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_PARAM_ITEM_TYPE_4", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARAM_ITEM_TYPE_5() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_PARAM_ITEM_TYPE_5", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARAM_ITEM_TYPE_5A() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_PARAM_ITEM_TYPE_5A", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARAM_ITEM_TYPE_6() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_PARAM_ITEM_TYPE_6", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARAM_ITEM_TYPE_6A() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_PARAM_ITEM_TYPE_6A", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARAM_ITEM_TYPE_7() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_PARAM_ITEM_TYPE_7", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARAM_ITEM_TYPE_8() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_PARAM_ITEM_TYPE_8", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARAM_ITEM_TYPE_9() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_PARAM_ITEM_TYPE_9", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARAMETERS() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_PARAMETERS", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARSING_OBJECTS() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_PARSING_OBJECTS", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PASSWORD() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_PASSWORD", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PASTE() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_PASTE", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PASTE_AS_POWER_GRAPH() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_PASTE_AS_POWER_GRAPH", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PASTE_AS_POWER_GRAPH_D() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_PASTE_AS_POWER_GRAPH_D", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PASTE_AS_RANK_QUADRANT_GRAPH() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_PASTE_AS_RANK_QUADRANT_GRAPH", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PASTE_MEMBER() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_PASTE_MEMBER", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PASTE_PANEL() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_PASTE_PANEL", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PASTE_STYLE() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_PASTE_STYLE", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PERCENT() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_PERCENT", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PERCENT_IN_SERIES() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_PERCENT_IN_SERIES", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PERCENT_IN_SERIES_CALCULATIONS() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_PERCENT_IN_SERIES_CALCULATIONS", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PERCENT_IN_SET() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_PERCENT_IN_SET", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PERCENT_IN_SET_CALCULATIONS() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_PERCENT_IN_SET_CALCULATIONS", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PICTURES() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_PICTURES", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PIVOT() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_PIVOT", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PIVOT_FUNCTIONS() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_PIVOT_FUNCTIONS", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_POPULATING_CUBES() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_POPULATING_CUBES", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_POPULATING_DATABASES() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_POPULATING_DATABASES", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_POPULATING_DIMENSIONS() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_POPULATING_DIMENSIONS", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PORTRAIT() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_PORTRAIT", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_POWERPANEL_OBJECT() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_POWERPANEL_OBJECT", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_POWERPANELS_CLOSED() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_POWERPANELS_CLOSED", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_POWERPANELS_ON_WEB() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_POWERPANELS_ON_WEB", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PREPARING() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_PREPARING", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PREVIEW() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_PREVIEW", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PRINT() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_PRINT", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PRINT_DOCUMENT() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_PRINT_DOCUMENT", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PRINT_PREVIEW() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_PRINT_PREVIEW", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PROPERTIES() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_PROPERTIES", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PROPERTY() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_PROPERTY", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PUBLISH() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_PUBLISH", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_QUADRANT_COLORS() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_QUADRANT_COLORS", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_QUADRANT_GRAPH() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_QUADRANT_GRAPH", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_RAISED() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_RAISED", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_RANGE_DATA() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_RANGE_DATA", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_RANGES() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_RANGES", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_RANK() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_RANK", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_RANK_ACTUAL() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_RANK_ACTUAL", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_RANK_ANALYIS() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_RANK_ANALYIS", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_RANK_CALCULATIONS() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_RANK_CALCULATIONS", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_RANK_TREND() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_RANK_TREND", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_RATIO_CALCULATIONS() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_RATIO_CALCULATIONS", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_RATIO_CALCULATIONS_COLUMN() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_RATIO_CALCULATIONS_COLUMN", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_RATIO_CALCULATIONS_ROW() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_RATIO_CALCULATIONS_ROW", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_READY() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_READY", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_RED() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_RED", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_REDO() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_REDO", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_REFERENCE_POINT() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_REFERENCE_POINT", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_REFRESH() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_REFRESH", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_REFRESH_ALL() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_REFRESH_ALL", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_REGISTER() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_REGISTER", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_REGISTER_NEW_REPORT_SERVER() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_REGISTER_NEW_REPORT_SERVER", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_RELATIVE() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_RELATIVE", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_REMOVE() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_REMOVE", resourceCulture), String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_REMOVE_GROUP() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_REMOVE_GROUP", resourceCulture), String)
            End Get
        End Property

    End Class
End Namespace
