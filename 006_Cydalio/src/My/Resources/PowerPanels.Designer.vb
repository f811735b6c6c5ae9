Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0")> _
    Partial Friend Class PowerPanels

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
            MyBase.New()
        End Sub

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("PowerPanels", GetType(PowerPanels).Assembly)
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
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend Shared ReadOnly Property DESCRIPTION_CLOSE_ACTIVE_DOCUMENT() As String
            Get
                Return ResourceManager.GetString("DESCRIPTION_CLOSE_ACTIVE_DOCUMENT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DESCRIPTION_CLOSE_ALL_DOCUMENTS() As String
            Get
                Return ResourceManager.GetString("DESCRIPTION_CLOSE_ALL_DOCUMENTS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DESCRIPTION_NEW_DASHBOARD() As String
            Get
                Return ResourceManager.GetString("DESCRIPTION_NEW_DASHBOARD", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DESCRIPTION_NEW_MDX_EDITOR() As String
            Get
                Return ResourceManager.GetString("DESCRIPTION_NEW_MDX_EDITOR", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DESCRIPTION_NEW_OLAP_REPORT() As String
            Get
                Return ResourceManager.GetString("DESCRIPTION_NEW_OLAP_REPORT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DESCRIPTION_NEW_RANK_ANALYSIS() As String
            Get
                Return ResourceManager.GetString("DESCRIPTION_NEW_RANK_ANALYSIS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DESCRIPTION_NEW_SEGMENTATION_ANALYSIS() As String
            Get
                Return ResourceManager.GetString("DESCRIPTION_NEW_SEGMENTATION_ANALYSIS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DESCRIPTION_NEW_SOLUTION() As String
            Get
                Return ResourceManager.GetString("DESCRIPTION_NEW_SOLUTION", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DESCRIPTION_OPEN_POWERPANEL_OBJECT() As String
            Get
                Return ResourceManager.GetString("DESCRIPTION_OPEN_POWERPANEL_OBJECT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DESCRIPTION_OPEN_SOLUTION() As String
            Get
                Return ResourceManager.GetString("DESCRIPTION_OPEN_SOLUTION", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DESCRIPTION_PRINT() As String
            Get
                Return ResourceManager.GetString("DESCRIPTION_PRINT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DESCRIPTION_PRINT_PAGE_SETUP() As String
            Get
                Return ResourceManager.GetString("DESCRIPTION_PRINT_PAGE_SETUP", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DESCRIPTION_PRINT_PICTURE() As String
            Get
                Return ResourceManager.GetString("DESCRIPTION_PRINT_PICTURE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DESCRIPTION_PRINT_PREVIEW() As String
            Get
                Return ResourceManager.GetString("DESCRIPTION_PRINT_PREVIEW", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DESCRIPTION_PRINT_PRINT() As String
            Get
                Return ResourceManager.GetString("DESCRIPTION_PRINT_PRINT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DESCRIPTION_PUBLISH() As String
            Get
                Return ResourceManager.GetString("DESCRIPTION_PUBLISH", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DESCRIPTION_SAVE_AS_EXCEL() As String
            Get
                Return ResourceManager.GetString("DESCRIPTION_SAVE_AS_EXCEL", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DESCRIPTION_SAVE_AS_POWERPANEL_OBJECT() As String
            Get
                Return ResourceManager.GetString("DESCRIPTION_SAVE_AS_POWERPANEL_OBJECT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DESCRIPTION_SCAN_SELECTED_DATASOURCE() As String
            Get
                Return ResourceManager.GetString("DESCRIPTION_SCAN_SELECTED_DATASOURCE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DESCRIPTION_SCAN_SELECTED_SOLUTION() As String
            Get
                Return ResourceManager.GetString("DESCRIPTION_SCAN_SELECTED_SOLUTION", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DESCRIPTION_SELECT_SOLUTION() As String
            Get
                Return ResourceManager.GetString("DESCRIPTION_SELECT_SOLUTION", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DESCRIPTION_SEND_EMAIL() As String
            Get
                Return ResourceManager.GetString("DESCRIPTION_SEND_EMAIL", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DESCRIPTION_SEND_EMAIL_EXCEL_DOCUMENT() As String
            Get
                Return ResourceManager.GetString("DESCRIPTION_SEND_EMAIL_EXCEL_DOCUMENT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DESCRIPTION_SEND_EMAIL_POWERPANEL_OBJECTS() As String
            Get
                Return ResourceManager.GetString("DESCRIPTION_SEND_EMAIL_POWERPANEL_OBJECTS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DIALOG_OPEN_SOLUTION() As String
            Get
                Return ResourceManager.GetString("DIALOG_OPEN_SOLUTION", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ABOUT_POWERPANELS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ABOUT_POWERPANELS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ABOVE_AVERAGE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ABOVE_AVERAGE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ABSOLUTE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ABSOLUTE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ACCEPT() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ACCEPT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ACTIVATE_POWERPANELS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ACTIVATE_POWERPANELS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ACTIVE_DOCUMENT() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ACTIVE_DOCUMENT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ACTIVE_MEASURE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ACTIVE_MEASURE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ACTIVE_PANEL() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ACTIVE_PANEL", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ACTIVE_SHEET() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ACTIVE_SHEET", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ACTUAL() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ACTUAL", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ACTUAL_AND_TREND() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ACTUAL_AND_TREND", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ADD() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ADD", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ADD_GROUP() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ADD_GROUP", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ADD_PANEL() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ADD_PANEL", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ADD_REMOVE_MEASURES() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ADD_REMOVE_MEASURES", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ADD_REMOVE_MEMBERS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ADD_REMOVE_MEMBERS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ADD_TO_COLUMN_AREA() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ADD_TO_COLUMN_AREA", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ADD_TO_FILTER_AREA() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ADD_TO_FILTER_AREA", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ADD_TO_ROW_AREA() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ADD_TO_ROW_AREA", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ADD_TO_SELECTION_AREA() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ADD_TO_SELECTION_AREA", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ADVANCE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ADVANCE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ALIGNMENT() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ALIGNMENT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ALL() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ALL", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ANALYSIS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ANALYSIS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ANALYSIS_OBJECTS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ANALYSIS_OBJECTS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ANALYZING() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ANALYZING", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ANGLE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ANGLE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_APPLY() As String
            Get
                Return ResourceManager.GetString("ELEMENT_APPLY", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ARE_YOU_SURE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ARE_YOU_SURE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_AS_NEW_REPORT() As String
            Get
                Return ResourceManager.GetString("ELEMENT_AS_NEW_REPORT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_AS_NEW_SHEET() As String
            Get
                Return ResourceManager.GetString("ELEMENT_AS_NEW_SHEET", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_AS_NEW_WINDOW() As String
            Get
                Return ResourceManager.GetString("ELEMENT_AS_NEW_WINDOW", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ASCENDING() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ASCENDING", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ASCENDING_HIERARCHY() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ASCENDING_HIERARCHY", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_AT_LEVEL() As String
            Get
                Return ResourceManager.GetString("ELEMENT_AT_LEVEL", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_ATTRIBUTE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ATTRIBUTE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_AUTHENTICATION() As String
            Get
                Return ResourceManager.GetString("ELEMENT_AUTHENTICATION", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_AUTO_RESIZE_COLUMNS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_AUTO_RESIZE_COLUMNS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_AUTO_RESIZE_ROWS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_AUTO_RESIZE_ROWS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_AVERAGE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_AVERAGE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_AVERAGE_CALCULATIONS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_AVERAGE_CALCULATIONS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_AXIS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_AXIS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_BACKCOLOR() As String
            Get
                Return ResourceManager.GetString("ELEMENT_BACKCOLOR", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_BELOW_AVERAGE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_BELOW_AVERAGE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_BETWEEN() As String
            Get
                Return ResourceManager.GetString("ELEMENT_BETWEEN", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_BLACK() As String
            Get
                Return ResourceManager.GetString("ELEMENT_BLACK", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_BLUE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_BLUE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_BORDER() As String
            Get
                Return ResourceManager.GetString("ELEMENT_BORDER", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_NAME() As String
            Get
                Return ResourceManager.GetString("ELEMENT_NAME", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_NONE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_NONE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_OPERATOR() As String
            Get
                Return ResourceManager.GetString("ELEMENT_OPERATOR", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_OPTIONS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_OPTIONS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_OUTSIDE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_OUTSIDE", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
