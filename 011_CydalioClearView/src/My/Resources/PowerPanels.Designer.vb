Option Strict On
Option Explicit On

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Partial Friend Class PowerPanels
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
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
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Close active document.
        '''</summary>
        Friend Shared ReadOnly Property DESCRIPTION_CLOSE_ACTIVE_DOCUMENT() As String
            Get
                Return ResourceManager.GetString("DESCRIPTION_CLOSE_ACTIVE_DOCUMENT", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Close all open documents.
        '''</summary>
        Friend Shared ReadOnly Property DESCRIPTION_CLOSE_ALL_DOCUMENTS() As String
            Get
                Return ResourceManager.GetString("DESCRIPTION_CLOSE_ALL_DOCUMENTS", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Create a new dashboard.
        '''</summary>
        Friend Shared ReadOnly Property DESCRIPTION_NEW_DASHBOARD() As String
            Get
                Return ResourceManager.GetString("DESCRIPTION_NEW_DASHBOARD", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Create a new MDX query.
        '''</summary>
        Friend Shared ReadOnly Property DESCRIPTION_NEW_MDX_EDITOR() As String
            Get
                Return ResourceManager.GetString("DESCRIPTION_NEW_MDX_EDITOR", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Create a new OLAP report.
        '''</summary>
        Friend Shared ReadOnly Property DESCRIPTION_NEW_OLAP_REPORT() As String
            Get
                Return ResourceManager.GetString("DESCRIPTION_NEW_OLAP_REPORT", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Create a new rank analysis.
        '''</summary>
        Friend Shared ReadOnly Property DESCRIPTION_NEW_RANK_ANALYSIS() As String
            Get
                Return ResourceManager.GetString("DESCRIPTION_NEW_RANK_ANALYSIS", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Create a new segmentation analysis.
        '''</summary>
        Friend Shared ReadOnly Property DESCRIPTION_NEW_SEGMENTATION_ANALYSIS() As String
            Get
                Return ResourceManager.GetString("DESCRIPTION_NEW_SEGMENTATION_ANALYSIS", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Create a new solution.
        '''</summary>
        Friend Shared ReadOnly Property DESCRIPTION_NEW_SOLUTION() As String
            Get
                Return ResourceManager.GetString("DESCRIPTION_NEW_SOLUTION", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Open PowerPanels object.
        '''</summary>
        Friend Shared ReadOnly Property DESCRIPTION_OPEN_POWERPANEL_OBJECT() As String
            Get
                Return ResourceManager.GetString("DESCRIPTION_OPEN_POWERPANEL_OBJECT", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Open solution.
        '''</summary>
        Friend Shared ReadOnly Property DESCRIPTION_OPEN_SOLUTION() As String
            Get
                Return ResourceManager.GetString("DESCRIPTION_OPEN_SOLUTION", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Print document.
        '''</summary>
        Friend Shared ReadOnly Property DESCRIPTION_PRINT() As String
            Get
                Return ResourceManager.GetString("DESCRIPTION_PRINT", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Print page setup.
        '''</summary>
        Friend Shared ReadOnly Property DESCRIPTION_PRINT_PAGE_SETUP() As String
            Get
                Return ResourceManager.GetString("DESCRIPTION_PRINT_PAGE_SETUP", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Print selection as picture.
        '''</summary>
        Friend Shared ReadOnly Property DESCRIPTION_PRINT_PICTURE() As String
            Get
                Return ResourceManager.GetString("DESCRIPTION_PRINT_PICTURE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Display the preview of the document.
        '''</summary>
        Friend Shared ReadOnly Property DESCRIPTION_PRINT_PREVIEW() As String
            Get
                Return ResourceManager.GetString("DESCRIPTION_PRINT_PREVIEW", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Display the print dialog.
        '''</summary>
        Friend Shared ReadOnly Property DESCRIPTION_PRINT_PRINT() As String
            Get
                Return ResourceManager.GetString("DESCRIPTION_PRINT_PRINT", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Publish objects.
        '''</summary>
        Friend Shared ReadOnly Property DESCRIPTION_PUBLISH() As String
            Get
                Return ResourceManager.GetString("DESCRIPTION_PUBLISH", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Save active document as Excel document.
        '''</summary>
        Friend Shared ReadOnly Property DESCRIPTION_SAVE_AS_EXCEL() As String
            Get
                Return ResourceManager.GetString("DESCRIPTION_SAVE_AS_EXCEL", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Save active document as a PowerPanels object.
        '''</summary>
        Friend Shared ReadOnly Property DESCRIPTION_SAVE_AS_POWERPANEL_OBJECT() As String
            Get
                Return ResourceManager.GetString("DESCRIPTION_SAVE_AS_POWERPANEL_OBJECT", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Scan datasources.
        '''</summary>
        Friend Shared ReadOnly Property DESCRIPTION_SCAN_SELECTED_DATASOURCE() As String
            Get
                Return ResourceManager.GetString("DESCRIPTION_SCAN_SELECTED_DATASOURCE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Scan selected solution.
        '''</summary>
        Friend Shared ReadOnly Property DESCRIPTION_SCAN_SELECTED_SOLUTION() As String
            Get
                Return ResourceManager.GetString("DESCRIPTION_SCAN_SELECTED_SOLUTION", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Select the solution to work with.
        '''</summary>
        Friend Shared ReadOnly Property DESCRIPTION_SELECT_SOLUTION() As String
            Get
                Return ResourceManager.GetString("DESCRIPTION_SELECT_SOLUTION", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Send PowerPanels object.
        '''</summary>
        Friend Shared ReadOnly Property DESCRIPTION_SEND_EMAIL() As String
            Get
                Return ResourceManager.GetString("DESCRIPTION_SEND_EMAIL", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Send Excel document.
        '''</summary>
        Friend Shared ReadOnly Property DESCRIPTION_SEND_EMAIL_EXCEL_DOCUMENT() As String
            Get
                Return ResourceManager.GetString("DESCRIPTION_SEND_EMAIL_EXCEL_DOCUMENT", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Send PowerPanels object.
        '''</summary>
        Friend Shared ReadOnly Property DESCRIPTION_SEND_EMAIL_POWERPANEL_OBJECTS() As String
            Get
                Return ResourceManager.GetString("DESCRIPTION_SEND_EMAIL_POWERPANEL_OBJECTS", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Open existing solution:.
        '''</summary>
        Friend Shared ReadOnly Property DIALOG_OPEN_SOLUTION() As String
            Get
                Return ResourceManager.GetString("DIALOG_OPEN_SOLUTION", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Show PowerPanels version.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_ABOUT_POWERPANELS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ABOUT_POWERPANELS", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Above average.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_ABOVE_AVERAGE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ABOVE_AVERAGE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Absolute.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_ABSOLUTE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ABSOLUTE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Accept.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_ACCEPT() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ACCEPT", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Activate PowerPanels.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_ACTIVATE_POWERPANELS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ACTIVATE_POWERPANELS", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Active document.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_ACTIVE_DOCUMENT() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ACTIVE_DOCUMENT", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Active measure(s).
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_ACTIVE_MEASURE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ACTIVE_MEASURE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Active panel.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_ACTIVE_PANEL() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ACTIVE_PANEL", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Active sheet.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_ACTIVE_SHEET() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ACTIVE_SHEET", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Actual.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_ACTUAL() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ACTUAL", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Actual vs. trend.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_ACTUAL_AND_TREND() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ACTUAL_AND_TREND", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Add.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_ADD() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ADD", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Add group.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_ADD_GROUP() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ADD_GROUP", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Add panel.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_ADD_PANEL() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ADD_PANEL", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Add/remove measures.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_ADD_REMOVE_MEASURES() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ADD_REMOVE_MEASURES", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Add/remove members.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_ADD_REMOVE_MEMBERS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ADD_REMOVE_MEMBERS", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Add to column area.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_ADD_TO_COLUMN_AREA() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ADD_TO_COLUMN_AREA", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Add to filter area.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_ADD_TO_FILTER_AREA() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ADD_TO_FILTER_AREA", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Add to row area.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_ADD_TO_ROW_AREA() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ADD_TO_ROW_AREA", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Add to selection area.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_ADD_TO_SELECTION_AREA() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ADD_TO_SELECTION_AREA", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Advance.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_ADVANCE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ADVANCE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Aligment.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_ALIGNMENT() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ALIGNMENT", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to All.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_ALL() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ALL", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Analysis.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_ANALYSIS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ANALYSIS", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Analysis objects.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_ANALYSIS_OBJECTS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ANALYSIS_OBJECTS", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Analyzing.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_ANALYZING() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ANALYZING", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Angle.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_ANGLE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ANGLE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Apply.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_APPLY() As String
            Get
                Return ResourceManager.GetString("ELEMENT_APPLY", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Are you sure?.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_ARE_YOU_SURE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ARE_YOU_SURE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to As new report.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_AS_NEW_REPORT() As String
            Get
                Return ResourceManager.GetString("ELEMENT_AS_NEW_REPORT", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to As new sheet.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_AS_NEW_SHEET() As String
            Get
                Return ResourceManager.GetString("ELEMENT_AS_NEW_SHEET", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to As new window.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_AS_NEW_WINDOW() As String
            Get
                Return ResourceManager.GetString("ELEMENT_AS_NEW_WINDOW", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Ascending.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_ASCENDING() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ASCENDING", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Ascending hierarchy.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_ASCENDING_HIERARCHY() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ASCENDING_HIERARCHY", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to At level.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_AT_LEVEL() As String
            Get
                Return ResourceManager.GetString("ELEMENT_AT_LEVEL", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Attribute.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_ATTRIBUTE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ATTRIBUTE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Authentication.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_AUTHENTICATION() As String
            Get
                Return ResourceManager.GetString("ELEMENT_AUTHENTICATION", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Auto resize columns.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_AUTO_RESIZE_COLUMNS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_AUTO_RESIZE_COLUMNS", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Auto resize rows.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_AUTO_RESIZE_ROWS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_AUTO_RESIZE_ROWS", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Average.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_AVERAGE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_AVERAGE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Average calculations.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_AVERAGE_CALCULATIONS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_AVERAGE_CALCULATIONS", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Axis.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_AXIS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_AXIS", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Backcolor.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_BACKCOLOR() As String
            Get
                Return ResourceManager.GetString("ELEMENT_BACKCOLOR", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Below average.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_BELOW_AVERAGE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_BELOW_AVERAGE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Between.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_BETWEEN() As String
            Get
                Return ResourceManager.GetString("ELEMENT_BETWEEN", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Black.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_BLACK() As String
            Get
                Return ResourceManager.GetString("ELEMENT_BLACK", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Blue.
        '''</summary>
        Friend Shared ReadOnly Property ELEMENT_BLUE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_BLUE", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
