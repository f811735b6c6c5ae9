Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    Partial Friend Class PowerPanels

        Friend Shared ReadOnly Property ELEMENT_BORDER_STYLE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_BORDER_STYLE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_BORDERCOLOR() As String
            Get
                Return ResourceManager.GetString("ELEMENT_BORDERCOLOR", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_BOTH() As String
            Get
                Return ResourceManager.GetString("ELEMENT_BOTH", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_BOTTOM() As String
            Get
                Return ResourceManager.GetString("ELEMENT_BOTTOM", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_BROWN() As String
            Get
                Return ResourceManager.GetString("ELEMENT_BROWN", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_BROWSE_KPIS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_BROWSE_KPIS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CACULATED() As String
            Get
                Return ResourceManager.GetString("ELEMENT_CACULATED", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CALCULATED_MEASURE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_CALCULATED_MEASURE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CALCULATED_MEMBER() As String
            Get
                Return ResourceManager.GetString("ELEMENT_CALCULATED_MEMBER", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CALCULATED_SET() As String
            Get
                Return ResourceManager.GetString("ELEMENT_CALCULATED_SET", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CANCEL() As String
            Get
                Return ResourceManager.GetString("ELEMENT_CANCEL", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CANCELLING() As String
            Get
                Return ResourceManager.GetString("ELEMENT_CANCELLING", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CASCADING() As String
            Get
                Return ResourceManager.GetString("ELEMENT_CASCADING", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CELL_GRAPH() As String
            Get
                Return ResourceManager.GetString("ELEMENT_CELL_GRAPH", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CELLS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_CELLS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CENTER() As String
            Get
                Return ResourceManager.GetString("ELEMENT_CENTER", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CHANGE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_CHANGE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CHANGE_AXIS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_CHANGE_AXIS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CHANGE_DATASOURCE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_CHANGE_DATASOURCE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CHANGE_ORIENTATION() As String
            Get
                Return ResourceManager.GetString("ELEMENT_CHANGE_ORIENTATION", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CHART_AREA() As String
            Get
                Return ResourceManager.GetString("ELEMENT_CHART_AREA", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CHART_TOOLS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_CHART_TOOLS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CHECK_ALL() As String
            Get
                Return ResourceManager.GetString("ELEMENT_CHECK_ALL", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CHILD_MEMBERS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_CHILD_MEMBERS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CHILDREN() As String
            Get
                Return ResourceManager.GetString("ELEMENT_CHILDREN", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CLEAR() As String
            Get
                Return ResourceManager.GetString("ELEMENT_CLEAR", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CLIPBOARD() As String
            Get
                Return ResourceManager.GetString("ELEMENT_CLIPBOARD", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CLOSE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_CLOSE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CLOSE_ALL_BUT_THIS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_CLOSE_ALL_BUT_THIS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENt_COLOR() As String
            Get
                Return ResourceManager.GetString("ELEMENt_COLOR", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_COLUMN_AXIS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_COLUMN_AXIS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_COLUMN_AXIS_TOTAL() As String
            Get
                Return ResourceManager.GetString("ELEMENT_COLUMN_AXIS_TOTAL", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_COLUMN_CELLS_TOTAL() As String
            Get
                Return ResourceManager.GetString("ELEMENT_COLUMN_CELLS_TOTAL", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_COLUMN_DATA() As String
            Get
                Return ResourceManager.GetString("ELEMENT_COLUMN_DATA", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_COLUMN_HIERARCHIES() As String
            Get
                Return ResourceManager.GetString("ELEMENT_COLUMN_HIERARCHIES", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_COMMENTS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_COMMENTS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_COMMENTS_SHOW() As String
            Get
                Return ResourceManager.GetString("ELEMENT_COMMENTS_SHOW", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CONDITIONAL() As String
            Get
                Return ResourceManager.GetString("ELEMENT_CONDITIONAL", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CONDITIONAL1() As String
            Get
                Return ResourceManager.GetString("ELEMENT_CONDITIONAL1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CONNECT() As String
            Get
                Return ResourceManager.GetString("ELEMENT_CONNECT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CONNECT_TO() As String
            Get
                Return ResourceManager.GetString("ELEMENT_CONNECT_TO", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CONNECT_TO_CUBE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_CONNECT_TO_CUBE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CONNECTED() As String
            Get
                Return ResourceManager.GetString("ELEMENT_CONNECTED", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CONNECTING_TO_CUBE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_CONNECTING_TO_CUBE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CONNECTING_TO_SERVER() As String
            Get
                Return ResourceManager.GetString("ELEMENT_CONNECTING_TO_SERVER", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CONNECTOR() As String
            Get
                Return ResourceManager.GetString("ELEMENT_CONNECTOR", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CONTAINS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_CONTAINS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CONTRIBUTION() As String
            Get
                Return ResourceManager.GetString("ELEMENT_CONTRIBUTION", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CONTRIBUTION_DATA() As String
            Get
                Return ResourceManager.GetString("ELEMENT_CONTRIBUTION_DATA", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_COPY() As String
            Get
                Return ResourceManager.GetString("ELEMENT_COPY", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_COPY_STYLE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_COPY_STYLE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_COUNT() As String
            Get
                Return ResourceManager.GetString("ELEMENT_COUNT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CREATE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_CREATE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CREATE_MEASURE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_CREATE_MEASURE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CREATE_MEASURE_GROUP() As String
            Get
                Return ResourceManager.GetString("ELEMENT_CREATE_MEASURE_GROUP", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CREATE_MEMBER() As String
            Get
                Return ResourceManager.GetString("ELEMENT_CREATE_MEMBER", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CREATE_NAMED_SET() As String
            Get
                Return ResourceManager.GetString("ELEMENT_CREATE_NAMED_SET", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CREATE_NAMED_SET_GROUP() As String
            Get
                Return ResourceManager.GetString("ELEMENT_CREATE_NAMED_SET_GROUP", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CREATE_SET() As String
            Get
                Return ResourceManager.GetString("ELEMENT_CREATE_SET", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CREATE_SNAPSHOT_IN() As String
            Get
                Return ResourceManager.GetString("ELEMENT_CREATE_SNAPSHOT_IN", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CUBE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_CUBE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CUBE_EXPLORER() As String
            Get
                Return ResourceManager.GetString("ELEMENT_CUBE_EXPLORER", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CUBE_OBJECTS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_CUBE_OBJECTS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CURRENT() As String
            Get
                Return ResourceManager.GetString("ELEMENT_CURRENT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CURRENT_DATASOURCE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_CURRENT_DATASOURCE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CURRENT_REPORT() As String
            Get
                Return ResourceManager.GetString("ELEMENT_CURRENT_REPORT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CURRENT_VALUE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_CURRENT_VALUE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CUSTOM() As String
            Get
                Return ResourceManager.GetString("ELEMENT_CUSTOM", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CUT() As String
            Get
                Return ResourceManager.GetString("ELEMENT_CUT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DASHBOARD() As String
            Get
                Return ResourceManager.GetString("ELEMENT_DASHBOARD", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DATA() As String
            Get
                Return ResourceManager.GetString("ELEMENT_DATA", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DATA_ACTUAL() As String
            Get
                Return ResourceManager.GetString("ELEMENT_DATA_ACTUAL", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DATA_BARS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_DATA_BARS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DATA_CELLS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_DATA_CELLS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DATA_CELLS_TOTAL() As String
            Get
                Return ResourceManager.GetString("ELEMENT_DATA_CELLS_TOTAL", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DATA_NODE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_DATA_NODE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DATA_SOURCE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_DATA_SOURCE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DATA_TREND() As String
            Get
                Return ResourceManager.GetString("ELEMENT_DATA_TREND", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DATABASE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_DATABASE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DAX_COMMAND_CANNOT_BE_EMPTY() As String
            Get
                Return ResourceManager.GetString("ELEMENT_DAX_COMMAND_CANNOT_BE_EMPTY", resourceCulture)
            End Get
        End Property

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

    End Class
End Namespace
