Option Strict On
Option Explicit On


Namespace My.Resources

    Partial Friend Class PowerPanels

        '''<summary>
        '''  Looks up a localized string similar to SQL Query.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_SQL_QUERY() As String
            Get
                Return Global.Cydalio.My.Resources.PowerPanels.ResourceManager.GetString("ELEMENT_SQL_QUERY", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Standard Deviation.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_STANDARD_DEVIATION() As String
            Get
                Return Global.Cydalio.My.Resources.PowerPanels.ResourceManager.GetString("ELEMENT_STANDARD_DEVIATION", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Standard Dimension.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_STANDARD_DIMENSION() As String
            Get
                Return Global.Cydalio.My.Resources.PowerPanels.ResourceManager.GetString("ELEMENT_STANDARD_DIMENSION", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The user is recommended to follow the Windows Online Analytical Processing Client Controls QuickStart Instructions. However the main purpose of this QuickStart is to provide the experienced developer style information, as well as the main steps in getting started using the PowerPanels for writing Business Intelligence Applications..
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_START_PAGE() As String
            Get
                Return Global.Cydalio.My.Resources.PowerPanels.ResourceManager.GetString("ELEMENT_START_PAGE", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Starts With.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_STARTS_WITH() As String
            Get
                Return Global.Cydalio.My.Resources.PowerPanels.ResourceManager.GetString("ELEMENT_STARTS_WITH", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Static Function.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_STATIC_FUNCTION() As String
            Get
                Return Global.Cydalio.My.Resources.PowerPanels.ResourceManager.GetString("ELEMENT_STATIC_FUNCTION", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Statistics.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_STATISTICS() As String
            Get
                Return Global.Cydalio.My.Resources.PowerPanels.ResourceManager.GetString("ELEMENT_STATISTICS", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Style.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_STYLE() As String
            Get
                Return Global.Cydalio.My.Resources.PowerPanels.ResourceManager.GetString("ELEMENT_STYLE", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Styles.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_STYLES() As String
            Get
                Return Global.Cydalio.My.Resources.PowerPanels.ResourceManager.GetString("ELEMENT_STYLES", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Sum.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_SUM() As String
            Get
                Return Global.Cydalio.My.Resources.PowerPanels.ResourceManager.GetString("ELEMENT_SUM", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Sum Calculations.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_SUM_CALCULATIONS() As String
            Get
                Return Global.Cydalio.My.Resources.PowerPanels.ResourceManager.GetString("ELEMENT_SUM_CALCULATIONS", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Summary Node.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_SUMMARY_NODE() As String
            Get
                Return Global.Cydalio.My.Resources.PowerPanels.ResourceManager.GetString("ELEMENT_SUMMARY_NODE", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Sums.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_SUMS() As String
            Get
                Return Global.Cydalio.My.Resources.PowerPanels.ResourceManager.GetString("ELEMENT_SUMS", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Support.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_SUPPORT() As String
            Get
                Return Global.Cydalio.My.Resources.PowerPanels.ResourceManager.GetString("ELEMENT_SUPPORT", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Swap Axis.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_SWAP_AXIS() As String
            Get
                Return Global.Cydalio.My.Resources.PowerPanels.ResourceManager.GetString("ELEMENT_SWAP_AXIS", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Table.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_TABLE() As String
            Get
                Return Global.Cydalio.My.Resources.PowerPanels.ResourceManager.GetString("ELEMENT_TABLE", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Table Styles.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_TABLE_STYLES() As String
            Get
                Return Global.Cydalio.My.Resources.PowerPanels.ResourceManager.GetString("ELEMENT_TABLE_STYLES", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Templates.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_TEMPLATES() As String
            Get
                Return Global.Cydalio.My.Resources.PowerPanels.ResourceManager.GetString("ELEMENT_TEMPLATES", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Thank you for using Power Panels.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_THANK_YOU_POWERPANELS() As String
            Get
                Return Global.Cydalio.My.Resources.PowerPanels.ResourceManager.GetString("ELEMENT_THANK_YOU_POWERPANELS", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Time Dimensions.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_TIME_DIMENSIONS() As String
            Get
                Return Global.Cydalio.My.Resources.PowerPanels.ResourceManager.GetString("ELEMENT_TIME_DIMENSIONS", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Tools.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_TOOLS() As String
            Get
                Return Global.Cydalio.My.Resources.PowerPanels.ResourceManager.GetString("ELEMENT_TOOLS", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Top.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_TOP() As String
            Get
                Return Global.Cydalio.My.Resources.PowerPanels.ResourceManager.GetString("ELEMENT_TOP", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Totals.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_TOTALS() As String
            Get
                Return Global.Cydalio.My.Resources.PowerPanels.ResourceManager.GetString("ELEMENT_TOTALS", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Trend.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_TREND() As String
            Get
                Return Global.Cydalio.My.Resources.PowerPanels.ResourceManager.GetString("ELEMENT_TREND", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Trend Down.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_TREND_DOWN() As String
            Get
                Return Global.Cydalio.My.Resources.PowerPanels.ResourceManager.GetString("ELEMENT_TREND_DOWN", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Trend Up.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_TREND_UP() As String
            Get
                Return Global.Cydalio.My.Resources.PowerPanels.ResourceManager.GetString("ELEMENT_TREND_UP", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Type.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_TYPE() As String
            Get
                Return Global.Cydalio.My.Resources.PowerPanels.ResourceManager.GetString("ELEMENT_TYPE", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Uncheck All.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_UNCHECK_ALL() As String
            Get
                Return Global.Cydalio.My.Resources.PowerPanels.ResourceManager.GetString("ELEMENT_UNCHECK_ALL", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Undo.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_UNDO() As String
            Get
                Return Global.Cydalio.My.Resources.PowerPanels.ResourceManager.GetString("ELEMENT_UNDO", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Unique Name.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_UNIQUE_NAME() As String
            Get
                Return Global.Cydalio.My.Resources.PowerPanels.ResourceManager.GetString("ELEMENT_UNIQUE_NAME", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Unknown.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_UNKNOWN() As String
            Get
                Return Global.Cydalio.My.Resources.PowerPanels.ResourceManager.GetString("ELEMENT_UNKNOWN", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Unregister.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_UNREGISTER() As String
            Get
                Return Global.Cydalio.My.Resources.PowerPanels.ResourceManager.GetString("ELEMENT_UNREGISTER", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Updated Value.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_UPDATED_VALUE() As String
            Get
                Return Global.Cydalio.My.Resources.PowerPanels.ResourceManager.GetString("ELEMENT_UPDATED_VALUE", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Use Integrated Security.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_USE_INTEGRATED_SECURITY() As String
            Get
                Return Global.Cydalio.My.Resources.PowerPanels.ResourceManager.GetString("ELEMENT_USE_INTEGRATED_SECURITY", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to User Interface Options.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_USER_INTERFACE_OPTIONS() As String
            Get
                Return Global.Cydalio.My.Resources.PowerPanels.ResourceManager.GetString("ELEMENT_USER_INTERFACE_OPTIONS", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Username.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_USERNAME() As String
            Get
                Return Global.Cydalio.My.Resources.PowerPanels.ResourceManager.GetString("ELEMENT_USERNAME", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Value.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_VALUE() As String
            Get
                Return Global.Cydalio.My.Resources.PowerPanels.ResourceManager.GetString("ELEMENT_VALUE", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Vertical.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_VERTICAL() As String
            Get
                Return Global.Cydalio.My.Resources.PowerPanels.ResourceManager.GetString("ELEMENT_VERTICAL", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Videos.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_VIDEOS() As String
            Get
                Return Global.Cydalio.My.Resources.PowerPanels.ResourceManager.GetString("ELEMENT_VIDEOS", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to View.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_VIEW() As String
            Get
                Return Global.Cydalio.My.Resources.PowerPanels.ResourceManager.GetString("ELEMENT_VIEW", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Violet.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_VIOLET() As String
            Get
                Return Global.Cydalio.My.Resources.PowerPanels.ResourceManager.GetString("ELEMENT_VIOLET", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Visual.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_VISUAL() As String
            Get
                Return Global.Cydalio.My.Resources.PowerPanels.ResourceManager.GetString("ELEMENT_VISUAL", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Visual Effects.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_VISUAL_EFFECTS() As String
            Get
                Return Global.Cydalio.My.Resources.PowerPanels.ResourceManager.GetString("ELEMENT_VISUAL_EFFECTS", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to White.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_WHITE() As String
            Get
                Return Global.Cydalio.My.Resources.PowerPanels.ResourceManager.GetString("ELEMENT_WHITE", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Whole Word.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_WHOLE_WORD() As String
            Get
                Return Global.Cydalio.My.Resources.PowerPanels.ResourceManager.GetString("ELEMENT_WHOLE_WORD", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Width.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_WIDTH() As String
            Get
                Return Global.Cydalio.My.Resources.PowerPanels.ResourceManager.GetString("ELEMENT_WIDTH", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Win.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_WIN() As String
            Get
                Return Global.Cydalio.My.Resources.PowerPanels.ResourceManager.GetString("ELEMENT_WIN", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Windows.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_WINDOWS() As String
            Get
                Return Global.Cydalio.My.Resources.PowerPanels.ResourceManager.GetString("ELEMENT_WINDOWS", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Yellow.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_YELLOW() As String
            Get
                Return Global.Cydalio.My.Resources.PowerPanels.ResourceManager.GetString("ELEMENT_YELLOW", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Node that sums up all reports within a Report Group, for the purpose of reporting time..
        '''</summary>
        Friend Shared ReadOnly Property TOOLTIP_REPORTGROUP_NODE() As String
            Get
                Return Global.Cydalio.My.Resources.PowerPanels.ResourceManager.GetString("TOOLTIP_REPORTGROUP_NODE", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Node that marks the starting point of the time control..
        '''</summary>
        Friend Shared ReadOnly Property TOOLTIP_STARTUP_NODE() As String
            Get
                Return Global.Cydalio.My.Resources.PowerPanels.ResourceManager.GetString("TOOLTIP_STARTUP_NODE", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
