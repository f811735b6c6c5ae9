Option Strict On
Option Explicit On

Namespace My.Resources

    Partial Friend Class PowerPanels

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

        Friend Shared ReadOnly Property ELEMENT_SQL_QUERY() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SQL_QUERY", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_STANDARD_DEVIATION() As String
            Get
                Return ResourceManager.GetString("ELEMENT_STANDARD_DEVIATION", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_STANDARD_DIMENSION() As String
            Get
                Return ResourceManager.GetString("ELEMENT_STANDARD_DIMENSION", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_START_PAGE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_START_PAGE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_STARTS_WITH() As String
            Get
                Return ResourceManager.GetString("ELEMENT_STARTS_WITH", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_STATIC_FUNCTION() As String
            Get
                Return ResourceManager.GetString("ELEMENT_STATIC_FUNCTION", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_STATISTICS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_STATISTICS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_STYLE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_STYLE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_STYLES() As String
            Get
                Return ResourceManager.GetString("ELEMENT_STYLES", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SUM() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SUM", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SUM_CALCULATIONS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SUM_CALCULATIONS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SUMMARY_NODE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SUMMARY_NODE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SUMS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SUMS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SUPPORT() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SUPPORT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SWAP_AXIS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SWAP_AXIS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_TABLE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_TABLE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_TABLE_STYLES() As String
            Get
                Return ResourceManager.GetString("ELEMENT_TABLE_STYLES", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_TEMPLATES() As String
            Get
                Return ResourceManager.GetString("ELEMENT_TEMPLATES", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_THANK_YOU_POWERPANELS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_THANK_YOU_POWERPANELS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_TIME_DIMENSIONS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_TIME_DIMENSIONS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_TOOLS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_TOOLS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_TOP() As String
            Get
                Return ResourceManager.GetString("ELEMENT_TOP", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_TOTALS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_TOTALS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_TREND() As String
            Get
                Return ResourceManager.GetString("ELEMENT_TREND", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_TREND_DOWN() As String
            Get
                Return ResourceManager.GetString("ELEMENT_TREND_DOWN", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_TREND_UP() As String
            Get
                Return ResourceManager.GetString("ELEMENT_TREND_UP", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_TYPE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_TYPE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_UNCHECK_ALL() As String
            Get
                Return ResourceManager.GetString("ELEMENT_UNCHECK_ALL", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_UNDO() As String
            Get
                Return ResourceManager.GetString("ELEMENT_UNDO", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_UNIQUE_NAME() As String
            Get
                Return ResourceManager.GetString("ELEMENT_UNIQUE_NAME", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_UNKNOWN() As String
            Get
                Return ResourceManager.GetString("ELEMENT_UNKNOWN", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_UNREGISTER() As String
            Get
                Return ResourceManager.GetString("ELEMENT_UNREGISTER", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_UPDATED_VALUE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_UPDATED_VALUE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_USE_INTEGRATED_SECURITY() As String
            Get
                Return ResourceManager.GetString("ELEMENT_USE_INTEGRATED_SECURITY", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_USER_INTERFACE_OPTIONS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_USER_INTERFACE_OPTIONS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_USERNAME() As String
            Get
                Return ResourceManager.GetString("ELEMENT_USERNAME", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_VALUE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_VALUE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_VERTICAL() As String
            Get
                Return ResourceManager.GetString("ELEMENT_VERTICAL", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_VIDEOS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_VIDEOS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_VIEW() As String
            Get
                Return ResourceManager.GetString("ELEMENT_VIEW", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_VIOLET() As String
            Get
                Return ResourceManager.GetString("ELEMENT_VIOLET", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_VISUAL() As String
            Get
                Return ResourceManager.GetString("ELEMENT_VISUAL", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_VISUAL_EFFECTS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_VISUAL_EFFECTS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_WHITE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_WHITE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_WHOLE_WORD() As String
            Get
                Return ResourceManager.GetString("ELEMENT_WHOLE_WORD", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_WIDTH() As String
            Get
                Return ResourceManager.GetString("ELEMENT_WIDTH", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_WIN() As String
            Get
                Return ResourceManager.GetString("ELEMENT_WIN", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_WINDOWS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_WINDOWS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_YELLOW() As String
            Get
                Return ResourceManager.GetString("ELEMENT_YELLOW", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TOOLTIP_REPORTGROUP_NODE() As String
            Get
                Return ResourceManager.GetString("TOOLTIP_REPORTGROUP_NODE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TOOLTIP_STARTUP_NODE() As String
            Get
                Return ResourceManager.GetString("TOOLTIP_STARTUP_NODE", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
