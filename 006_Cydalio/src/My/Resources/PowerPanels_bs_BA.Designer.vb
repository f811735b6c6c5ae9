Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Class PowerPanels_bs_BA

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
        Friend Sub New()
            MyBase.New
        End Sub

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("PowerPanels.bs-BA", GetType(PowerPanels_bs_BA).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property

        Friend Shared ReadOnly Property DESCRIPTION_CLOSE_ACTIVE_DOCUMENT() As String
            Get
                Return CType(ResourceManager.GetString("DESCRIPTION_CLOSE_ACTIVE_DOCUMENT", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property DESCRIPTION_CLOSE_ALL_DOCUMENTS() As String
            Get
                Return CType(ResourceManager.GetString("DESCRIPTION_CLOSE_ALL_DOCUMENTS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property DESCRIPTION_NEW_DASHBOARD() As String
            Get
                Return CType(ResourceManager.GetString("DESCRIPTION_NEW_DASHBOARD", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property DESCRIPTION_NEW_MDX_EDITOR() As String
            Get
                Return CType(ResourceManager.GetString("DESCRIPTION_NEW_MDX_EDITOR", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property DESCRIPTION_NEW_OLAP_REPORT() As String
            Get
                Return CType(ResourceManager.GetString("DESCRIPTION_NEW_OLAP_REPORT", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property DESCRIPTION_NEW_RANK_ANALYSIS() As String
            Get
                Return CType(ResourceManager.GetString("DESCRIPTION_NEW_RANK_ANALYSIS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property DESCRIPTION_NEW_SEGMENTATION_ANALYSIS() As String
            Get
                Return CType(ResourceManager.GetString("DESCRIPTION_NEW_SEGMENTATION_ANALYSIS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property DESCRIPTION_NEW_SOLUTION() As String
            Get
                Return CType(ResourceManager.GetString("DESCRIPTION_NEW_SOLUTION", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property DESCRIPTION_OPEN_POWERPANEL_OBJECT() As String
            Get
                Return CType(ResourceManager.GetString("DESCRIPTION_OPEN_POWERPANEL_OBJECT", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property DESCRIPTION_OPEN_SOLUTION() As String
            Get
                Return CType(ResourceManager.GetString("DESCRIPTION_OPEN_SOLUTION", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property DESCRIPTION_PRINT() As String
            Get
                Return CType(ResourceManager.GetString("DESCRIPTION_PRINT", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property DESCRIPTION_PRINT_PAGE_SETUP() As String
            Get
                Return CType(ResourceManager.GetString("DESCRIPTION_PRINT_PAGE_SETUP", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property DESCRIPTION_PRINT_PICTURE() As String
            Get
                Return CType(ResourceManager.GetString("DESCRIPTION_PRINT_PICTURE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property DESCRIPTION_PRINT_PREVIEW() As String
            Get
                Return CType(ResourceManager.GetString("DESCRIPTION_PRINT_PREVIEW", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property DESCRIPTION_PRINT_PRINT() As String
            Get
                Return CType(ResourceManager.GetString("DESCRIPTION_PRINT_PRINT", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property DESCRIPTION_PUBLISH() As String
            Get
                Return CType(ResourceManager.GetString("DESCRIPTION_PUBLISH", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property DESCRIPTION_SAVE_AS_EXCEL() As String
            Get
                Return CType(ResourceManager.GetString("DESCRIPTION_SAVE_AS_EXCEL", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property DESCRIPTION_SAVE_AS_POWERPANEL_OBJECT() As String
            Get
                Return CType(ResourceManager.GetString("DESCRIPTION_SAVE_AS_POWERPANEL_OBJECT", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property DESCRIPTION_SCAN_SELECTED_DATASOURCE() As String
            Get
                Return CType(ResourceManager.GetString("DESCRIPTION_SCAN_SELECTED_DATASOURCE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property DESCRIPTION_SCAN_SELECTED_SOLUTION() As String
            Get
                Return CType(ResourceManager.GetString("DESCRIPTION_SCAN_SELECTED_SOLUTION", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property DESCRIPTION_SELECT_SOLUTION() As String
            Get
                Return CType(ResourceManager.GetString("DESCRIPTION_SELECT_SOLUTION", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property DESCRIPTION_SEND_EMAIL() As String
            Get
                Return CType(ResourceManager.GetString("DESCRIPTION_SEND_EMAIL", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property DESCRIPTION_SEND_EMAIL_EXCEL_DOCUMENT() As String
            Get
                Return CType(ResourceManager.GetString("DESCRIPTION_SEND_EMAIL_EXCEL_DOCUMENT", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property DESCRIPTION_SEND_EMAIL_POWERPANEL_OBJECTS() As String
            Get
                Return CType(ResourceManager.GetString("DESCRIPTION_SEND_EMAIL_POWERPANEL_OBJECTS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property DIALOG_OPEN_SOLUTION() As String
            Get
                Return CType(ResourceManager.GetString("DIALOG_OPEN_SOLUTION", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ABOVE_AVERAGE() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_ABOVE_AVERAGE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ACCEPT() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_ACCEPT", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ACTIVE_MEASURE() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_ACTIVE_MEASURE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ACTIVE_PANEL() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_ACTIVE_PANEL", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ADD() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_ADD", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ADD_GROUP() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_ADD_GROUP", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ADD_PANEL() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_ADD_PANEL", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ADD_REMOVE_MEASURES() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_ADD_REMOVE_MEASURES", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ADD_REMOVE_MEMBERS() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_ADD_REMOVE_MEMBERS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ADD_TO_COLUMN_AREA() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_ADD_TO_COLUMN_AREA", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ADD_TO_FILTER_AREA() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_ADD_TO_FILTER_AREA", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ADD_TO_ROW_AREA() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_ADD_TO_ROW_AREA", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ALIGNMENT() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_ALIGNMENT", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ANALYSIS() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_ANALYSIS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ANALYSIS_OBJECTS() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_ANALYSIS_OBJECTS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ANGLE() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_ANGLE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_APPLY() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_APPLY", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ASCENDING() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_ASCENDING", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ASCENDING_HIERARCHY() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_ASCENDING_HIERARCHY", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_AVERAGE() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_AVERAGE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_AVERAGE_CALCULATIONS() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_AVERAGE_CALCULATIONS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_AXIS() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_AXIS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_BACKCOLOR() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_BACKCOLOR", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_BELOW_AVERAGE() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_BELOW_AVERAGE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_BLACK() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_BLACK", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_BLUE() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_BLUE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_BORDER() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_BORDER", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_BORDERCOLOR() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_BORDERCOLOR", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_BOTTOM() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_BOTTOM", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_BROWN() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_BROWN", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_BROWSE_KPIS() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_BROWSE_KPIS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CALCULATED_MEASURE() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_CALCULATED_MEASURE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CALCULATED_MEMBER() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_CALCULATED_MEMBER", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CALCULATED_SET() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_CALCULATED_SET", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CANCEL() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_CANCEL", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CASCADING() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_CASCADING", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CELLS() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_CELLS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CENTER() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_CENTER", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CHANGE() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_CHANGE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CHANGE_AXIS() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_CHANGE_AXIS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CHANGE_DATASOURCE() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_CHANGE_DATASOURCE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CHANGE_ORIENTATION() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_CHANGE_ORIENTATION", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CHART_AREA() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_CHART_AREA", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CHART_TOOLS() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_CHART_TOOLS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CHECK_ALL() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_CHECK_ALL", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CHILD_MEMBERS() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_CHILD_MEMBERS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CLIPBOARD() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_CLIPBOARD", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CLOSE() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_CLOSE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CLOSE_ALL_BUT_THIS() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_CLOSE_ALL_BUT_THIS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENt_COLOR() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENt_COLOR", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_COLUMN_AXIS() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_COLUMN_AXIS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_COLUMN_AXIS_TOTAL() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_COLUMN_AXIS_TOTAL", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_COMMENTS() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_COMMENTS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_COMMENTS_SHOW() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_COMMENTS_SHOW", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CONDITIONAL() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_CONDITIONAL", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CONNECT() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_CONNECT", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CONNECT_TO_CUBE() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_CONNECT_TO_CUBE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CONNECTED() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_CONNECTED", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CONNECTING_TO_CUBE() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_CONNECTING_TO_CUBE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CONNECTING_TO_SERVER() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_CONNECTING_TO_SERVER", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CONTRIBUTION() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_CONTRIBUTION", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CONTRIBUTION_DATA() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_CONTRIBUTION_DATA", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_COPY() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_COPY", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_COPY_STYLE() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_COPY_STYLE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_COUNT() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_COUNT", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CREATE_MEASURE() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_CREATE_MEASURE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CREATE_MEASURE_GROUP() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_CREATE_MEASURE_GROUP", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CREATE_MEMBER() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_CREATE_MEMBER", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CREATE_NAMED_SET() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_CREATE_NAMED_SET", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CREATE_NAMED_SET_GROUP() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_CREATE_NAMED_SET_GROUP", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CREATE_SET() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_CREATE_SET", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CUBE() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_CUBE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CUBE_EXPLORER() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_CUBE_EXPLORER", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CUBE_OBJECTS() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_CUBE_OBJECTS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CURRENT_DATASOURCE() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_CURRENT_DATASOURCE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CUSTOM() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_CUSTOM", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CUT() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_CUT", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DASHBOARD() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_DASHBOARD", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DATA() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_DATA", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DATA_BARS() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_DATA_BARS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DATA_CELLS() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_DATA_CELLS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DATA_CELLS_TOTAL() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_DATA_CELLS_TOTAL", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DATA_NODE() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_DATA_NODE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DATABASE() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_DATABASE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DEFAULT() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_DEFAULT", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DEFAULT_DATA() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_DEFAULT_DATA", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DELETE() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_DELETE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DELETE_SHEET() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_DELETE_SHEET", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DEPTH() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_DEPTH", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DESCENDING() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_DESCENDING", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DESCENDING_HIERARCHY() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_DESCENDING_HIERARCHY", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DESCRIPTION() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_DESCRIPTION", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DIFFERENCE() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_DIFFERENCE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DIFFERENCE_CALCULATIONS() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_DIFFERENCE_CALCULATIONS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DIFFERENCE_CALCULATIONS_ALL() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_DIFFERENCE_CALCULATIONS_ALL", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DIMENSIONS() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_DIMENSIONS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DISCONNECT() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_DISCONNECT", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DISPLAY() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_DISPLAY", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DISTINCT_MEMBERS() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_DISTINCT_MEMBERS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DISTINCT_MEMBERS_BOTH() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_DISTINCT_MEMBERS_BOTH", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DISTINCT_MEMBERS_COLUMN() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_DISTINCT_MEMBERS_COLUMN", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DISTINCT_MEMBERS_ROW() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_DISTINCT_MEMBERS_ROW", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DISTRIBUTION() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_DISTRIBUTION", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DOTTED() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_DOTTED", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DOUBLE() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_DOUBLE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DRILL_DOWN_CELL() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_DRILL_DOWN_CELL", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DRILL_DOWN_LEVEL() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_DRILL_DOWN_LEVEL", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DRILL_DOWN_LEVEL_EXTENDED() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_DRILL_DOWN_LEVEL_EXTENDED", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DRILL_DOWN_MEMBER() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_DRILL_DOWN_MEMBER", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DRILL_DOWN_MEMBER_EXTENDED() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_DRILL_DOWN_MEMBER_EXTENDED", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DRILL_DOWN_MORE_OPTIONS() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_DRILL_DOWN_MORE_OPTIONS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DRILL_DOWN_SET() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_DRILL_DOWN_SET", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DRILL_DOWN_SET_EXTENDED() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_DRILL_DOWN_SET_EXTENDED", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DRILL_UP_CELL() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_DRILL_UP_CELL", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DRILL_UP_MEMBER() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_DRILL_UP_MEMBER", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DRILL_UP_MORE_OPTIONS() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_DRILL_UP_MORE_OPTIONS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DRILL_UP_SET() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_DRILL_UP_SET", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DUPLICATE_SHEET() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_DUPLICATE_SHEET", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_EDGE() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_EDGE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_EDIT() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_EDIT", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_EDITOR() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_EDITOR", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_EFFECTS() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_EFFECTS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ELEVATION() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_ELEVATION", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_EMPTY_OBJECTS() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_EMPTY_OBJECTS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_EMPTY_VALUES() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_EMPTY_VALUES", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_EMPTY_VALUES_BOTH() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_EMPTY_VALUES_BOTH", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_EMPTY_VALUES_COLUMN() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_EMPTY_VALUES_COLUMN", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_EMPTY_VALUES_ROW() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_EMPTY_VALUES_ROW", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ENABLE() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_ENABLE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_END_COLOR() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_END_COLOR", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_EXECUTE() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_EXECUTE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_EXISTING_SOLUTION() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_EXISTING_SOLUTION", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_EXIT() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_EXIT", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_EXPLORERS() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_EXPLORERS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_EXPORT() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_EXPORT", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_EXPORT_EXCEL() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_EXPORT_EXCEL", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_FILL_COLOR() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_FILL_COLOR", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_FILL_STYLE() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_FILL_STYLE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_FILLET() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_FILLET", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_FILTER_EXPLORER() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_FILTER_EXPLORER", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_FILTERS() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_FILTERS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_FIND() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_FIND", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_FIND_DATA_SOURCE() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_FIND_DATA_SOURCE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_FIRST() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_FIRST", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_FLAT() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_FLAT", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_FOCUS() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_FOCUS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_FOLDER() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_FOLDER", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_FONT() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_FONT", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_FOOTER() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_FOOTER", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_FORECOLOR() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_FORECOLOR", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_FORMAT() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_FORMAT", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_FORMATTING() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_FORMATTING", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_FORMATTING_SERVER() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_FORMATTING_SERVER", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_GENERAL() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_GENERAL", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_GENERATE_FUNCTION() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_GENERATE_FUNCTION", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_GENERATE_FUNCTION_BOTH() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_GENERATE_FUNCTION_BOTH", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_GENERATE_FUNCTION_COLUMNS() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_GENERATE_FUNCTION_COLUMNS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_GENERATE_FUNCTION_ROWS() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_GENERATE_FUNCTION_ROWS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_GRADIENT() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_GRADIENT", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_GRAPH() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_GRAPH", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_GREEN() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_GREEN", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_GREY() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_GREY", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_GROOVE() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_GROOVE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_HEADER() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_HEADER", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_HELP() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_HELP", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_HIGH() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_HIGH", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_HIGH_AREA() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_HIGH_AREA", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_HIGHLIGHT() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_HIGHLIGHT", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_HISTORY() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_HISTORY", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_HISTORY_NEXT() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_HISTORY_NEXT", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_HISTORY_PREVIOUS() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_HISTORY_PREVIOUS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_HOME() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_HOME", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_HORIZONTAL() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_HORIZONTAL", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ICON_SETS() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_ICON_SETS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_INDEX() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_INDEX", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_INNER_FUNCTIONS() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_INNER_FUNCTIONS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_INSERT() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_INSERT", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_INSET() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_INSET", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_INTENSITY() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_INTENSITY", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ISOLATE() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_ISOLATE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_LANDSCAPE() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_LANDSCAPE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_LARGE() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_LARGE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_LAST() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_LAST", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_LEFT() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_LEFT", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_LIGHT() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_LIGHT", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_LINE_COLOR() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_LINE_COLOR", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_LOAD() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_LOAD", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_LOCATION() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_LOCATION", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_LOW() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_LOW", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_LOW_AREA() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_LOW_AREA", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MARGINS() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_MARGINS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MARKUP() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_MARKUP", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MATCH_CASE() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_MATCH_CASE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MATCH_WHOLE_WORD() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_MATCH_WHOLE_WORD", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MAX() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_MAX", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MAX_MEMBERS() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_MAX_MEMBERS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MDX_EDITOR() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_MDX_EDITOR", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MDX_FUNCTIONS() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_MDX_FUNCTIONS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MEASURE() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_MEASURE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MEASURE_ALL() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_MEASURE_ALL", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MEASURE_GROUP() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_MEASURE_GROUP", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MEASURES() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_MEASURES", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MEDIUM() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_MEDIUM", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MEMBER_PROPERTIES() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_MEMBER_PROPERTIES", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MEMBERS() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_MEMBERS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MEMBERS_DATA() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_MEMBERS_DATA", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MENU_NEW() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_MENU_NEW", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MENU_OPEN() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_MENU_OPEN", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MICROSOFT_ANALYSIS_SERVER() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_MICROSOFT_ANALYSIS_SERVER", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MICROSOFT_SQL_SERVER() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_MICROSOFT_SQL_SERVER", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MIN() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_MIN", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MORE() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_MORE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MOVE_DOWN() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_MOVE_DOWN", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MOVE_LEFT() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_MOVE_LEFT", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MOVE_RIGHT() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_MOVE_RIGHT", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MOVE_TO_COLUMNS() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_MOVE_TO_COLUMNS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MOVE_TO_FILTER() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_MOVE_TO_FILTER", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MOVE_TO_FILTER1() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_MOVE_TO_FILTER1", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MOVE_TO_ROWS() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_MOVE_TO_ROWS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MOVE_UP() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_MOVE_UP", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_NAME() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_NAME", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_NAMED_SETS() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_NAMED_SETS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_NATIVE() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_NATIVE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_NEW_DATASOURCE() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_NEW_DATASOURCE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_NEW_FOLDER() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_NEW_FOLDER", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_NEW_NAME() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_NEW_NAME", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_NEW_OBJECTS() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_NEW_OBJECTS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_NEW_SHEET() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_NEW_SHEET", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_NEW_SOLUTION() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_NEW_SOLUTION", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_NO_BORDER() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_NO_BORDER", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_NODE_SIZE() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_NODE_SIZE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_OCCURENCES() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_OCCURENCES", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_OFFSET() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_OFFSET", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_OLAP_OBJECTS() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_OLAP_OBJECTS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_OLAP_REPORT() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_OLAP_REPORT", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_OLD_NAME() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_OLD_NAME", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_OLIVE_GREEN() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_OLIVE_GREEN", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_OPEN_EXISTING_OBJECT() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_OPEN_EXISTING_OBJECT", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_OPEN_IN_NEW_WINDOW() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_OPEN_IN_NEW_WINDOW", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_OPTIONS() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_OPTIONS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ORIENTATION() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_ORIENTATION", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PAGE_LAYOUT() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_PAGE_LAYOUT", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PAGE_LAYOUT_PAPER_SIZE() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_PAGE_LAYOUT_PAPER_SIZE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PAGE_SETUP() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_PAGE_SETUP", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PANEL() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_PANEL", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PANELS() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_PANELS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PAPER() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_PAPER", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARAM_DATA_TYPE_1() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_PARAM_DATA_TYPE_1", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARAM_DATA_TYPE_2() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_PARAM_DATA_TYPE_2", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARAM_DATA_TYPE_3() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_PARAM_DATA_TYPE_3", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARAM_DATA_TYPE_4() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_PARAM_DATA_TYPE_4", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARAM_DATA_TYPE_5() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_PARAM_DATA_TYPE_5", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARAM_DATA_TYPE_6() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_PARAM_DATA_TYPE_6", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARAM_DATA_TYPE_7() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_PARAM_DATA_TYPE_7", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARAM_DATA_TYPE_8() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_PARAM_DATA_TYPE_8", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARAM_ITEM_TYPE_0() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_PARAM_ITEM_TYPE_0", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARAM_ITEM_TYPE_1() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_PARAM_ITEM_TYPE_1", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARAM_ITEM_TYPE_10() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_PARAM_ITEM_TYPE_10", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARAM_ITEM_TYPE_11() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_PARAM_ITEM_TYPE_11", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARAM_ITEM_TYPE_12() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_PARAM_ITEM_TYPE_12", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARAM_ITEM_TYPE_13() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_PARAM_ITEM_TYPE_13", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARAM_ITEM_TYPE_2() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_PARAM_ITEM_TYPE_2", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARAM_ITEM_TYPE_3() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_PARAM_ITEM_TYPE_3", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARAM_ITEM_TYPE_4() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_PARAM_ITEM_TYPE_4", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARAM_ITEM_TYPE_5() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_PARAM_ITEM_TYPE_5", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARAM_ITEM_TYPE_5A() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_PARAM_ITEM_TYPE_5A", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARAM_ITEM_TYPE_6() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_PARAM_ITEM_TYPE_6", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARAM_ITEM_TYPE_6A() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_PARAM_ITEM_TYPE_6A", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARAM_ITEM_TYPE_7() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_PARAM_ITEM_TYPE_7", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARAM_ITEM_TYPE_8() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_PARAM_ITEM_TYPE_8", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARAM_ITEM_TYPE_9() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_PARAM_ITEM_TYPE_9", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PARAMETERS() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_PARAMETERS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PASTE() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_PASTE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PASTE_MEMBER() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_PASTE_MEMBER", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PASTE_PANEL() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_PASTE_PANEL", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PASTE_STYLE() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_PASTE_STYLE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PERCENT() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_PERCENT", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PERCENT_IN_SERIES() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_PERCENT_IN_SERIES", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PERCENT_IN_SERIES_CALCULATIONS() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_PERCENT_IN_SERIES_CALCULATIONS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PERCENT_IN_SET() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_PERCENT_IN_SET", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PERCENT_IN_SET_CALCULATIONS() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_PERCENT_IN_SET_CALCULATIONS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PIVOT() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_PIVOT", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PIVOT_FUNCTIONS() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_PIVOT_FUNCTIONS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PORTRAIT() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_PORTRAIT", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_POWERPANEL_OBJECT() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_POWERPANEL_OBJECT", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PREVIEW() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_PREVIEW", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PRINT() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_PRINT", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PRINT_DOCUMENT() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_PRINT_DOCUMENT", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PRINT_PREVIEW() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_PRINT_PREVIEW", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PROPERTIES() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_PROPERTIES", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_PUBLISH() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_PUBLISH", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_RAISED() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_RAISED", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_RANGE_DATA() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_RANGE_DATA", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_RANGES() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_RANGES", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_RANK() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_RANK", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_RANK_ANALYIS() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_RANK_ANALYIS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_RANK_CALCULATIONS() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_RANK_CALCULATIONS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_RATIO_CALCULATIONS() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_RATIO_CALCULATIONS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_RATIO_CALCULATIONS_COLUMN() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_RATIO_CALCULATIONS_COLUMN", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_RATIO_CALCULATIONS_ROW() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_RATIO_CALCULATIONS_ROW", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_RED() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_RED", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_REFERENCE_POINT() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_REFERENCE_POINT", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_REFRESH() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_REFRESH", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_REFRESH_ALL() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_REFRESH_ALL", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_REGISTER_NEW_REPORT_SERVER() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_REGISTER_NEW_REPORT_SERVER", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_REMOVE() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_REMOVE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_REMOVE_GROUP() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_REMOVE_GROUP", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_REMOVE_PANEL() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_REMOVE_PANEL", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_RENAME() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_RENAME", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_REPLACE() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_REPLACE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_REPLACE_ALL() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_REPLACE_ALL", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_REPLACE_CONNECTION() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_REPLACE_CONNECTION", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_REPLACE_DATA_SOURCE() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_REPLACE_DATA_SOURCE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_REPLACE_WITH() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_REPLACE_WITH", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_REPORT() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_REPORT", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_REPORT_GROUP() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_REPORT_GROUP", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_REPORTING_SERVICES() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_REPORTING_SERVICES", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_RIGHT() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_RIGHT", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ROOT_NODE() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_ROOT_NODE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ROTATION() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_ROTATION", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ROW_AXIS() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_ROW_AXIS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ROW_AXIS_TOTAL() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_ROW_AXIS_TOTAL", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_RUN_ANALYSIS() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_RUN_ANALYSIS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SAVE() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_SAVE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SAVE_AS() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_SAVE_AS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SCALE() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_SCALE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SCAN() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_SCAN", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SEGEMENTATION_ANALYIS() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_SEGEMENTATION_ANALYIS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SEGMENT() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_SEGMENT", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SEGMENTATION() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_SEGMENTATION", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SEGMENTATION_BASED_ON() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_SEGMENTATION_BASED_ON", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SEGMENTS() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_SEGMENTS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SELECT() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_SELECT", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SELECT_DATA_SOURCE() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_SELECT_DATA_SOURCE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SELECT_MEMBERS() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_SELECT_MEMBERS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SELECT_SEGMENT_TO_ANALYZE() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_SELECT_SEGMENT_TO_ANALYZE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SELECTED_FIELD() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_SELECTED_FIELD", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SELECTED_MEASURE() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_SELECTED_MEASURE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SELECTED_NODE() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_SELECTED_NODE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SEND() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_SEND", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SEND_AS_EXCEL() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_SEND_AS_EXCEL", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SERIES() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_SERIES", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SERVER() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_SERVER", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SETS() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_SETS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SETTINGS() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_SETTINGS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SHADOW() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_SHADOW", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SHAPE() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_SHAPE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SHEET() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_SHEET", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SHIFT() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_SHIFT", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SHOW() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_SHOW", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SHOW_ALL_PROPERTIES() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_SHOW_ALL_PROPERTIES", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SHOW_ALL_SOLUTIONS() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_SHOW_ALL_SOLUTIONS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SHOW_CURRENT_SOLUTION() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_SHOW_CURRENT_SOLUTION", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SHOW_HIDE() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_SHOW_HIDE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SILVER() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_SILVER", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SIMPLE() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_SIMPLE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SIMPLE_CALCULATIONS() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_SIMPLE_CALCULATIONS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SIMPLE_DIFFERENCE() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_SIMPLE_DIFFERENCE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SIMPLE_DIFFERENCE_PERCENT() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_SIMPLE_DIFFERENCE_PERCENT", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SIMPLE_PRODUCT() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_SIMPLE_PRODUCT", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SIMPLE_RATIO() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_SIMPLE_RATIO", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SIMPLE_SUM() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_SIMPLE_SUM", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SIMULATION() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_SIMULATION", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SIMULATION_SOURCE() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_SIMULATION_SOURCE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SIMULATION_TYPE() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_SIMULATION_TYPE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SMALL() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_SMALL", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SNAPSHOT() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_SNAPSHOT", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SOFT() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_SOFT", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SOLUTION() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_SOLUTION", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SOLUTIONS() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_SOLUTIONS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SORT() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_SORT", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SQL_QUERY() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_SQL_QUERY", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_STANDARD_DEVIATION() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_STANDARD_DEVIATION", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_STANDARD_DIMENSION() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_STANDARD_DIMENSION", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_START_PAGE() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_START_PAGE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_STYLES() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_STYLES", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SUM_CALCULATIONS() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_SUM_CALCULATIONS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SUMMARY_NODE() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_SUMMARY_NODE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SUMS() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_SUMS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SWAP_AXIS() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_SWAP_AXIS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_TABLE() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_TABLE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_TABLE_STYLES() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_TABLE_STYLES", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_TIME_DIMENSIONS() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_TIME_DIMENSIONS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_TOP() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_TOP", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_TOTALS() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_TOTALS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_TYPE() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_TYPE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_UNCHECK_ALL() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_UNCHECK_ALL", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_VALUE() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_VALUE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_VERTICAL() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_VERTICAL", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_VIEW() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_VIEW", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_VIOLET() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_VIOLET", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_VISUAL() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_VISUAL", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_VISUAL_EFFECTS() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_VISUAL_EFFECTS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_WHITE() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_WHITE", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_WIDTH() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_WIDTH", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_WINDOWS() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_WINDOWS", resourceCulture),String)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_YELLOW() As String
            Get
                Return CType(ResourceManager.GetString("ELEMENT_YELLOW", resourceCulture),String)
            End Get
        End Property
    End Class
End Namespace
