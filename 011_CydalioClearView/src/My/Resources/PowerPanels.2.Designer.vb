Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    Partial Friend Class PowerPanels
        
        Friend Shared ReadOnly Property ELEMENT_BORDER() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_BORDER", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_BORDER_STYLE() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_BORDER_STYLE", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_BORDERCOLOR() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_BORDERCOLOR", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_BOTH() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_BOTH", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_BOTTOM() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_BOTTOM", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_BROWN() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_BROWN", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_BROWSE_KPIS() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_BROWSE_KPIS", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_CACULATED() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_CACULATED", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_CALCULATED_MEASURE() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_CALCULATED_MEASURE", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_CALCULATED_MEMBER() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_CALCULATED_MEMBER", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_CALCULATED_SET() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_CALCULATED_SET", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_CANCEL() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_CANCEL", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_CANCELLING() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_CANCELLING", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_CASCADING() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_CASCADING", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_CELL_GRAPH() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_CELL_GRAPH", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_CELLS() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_CELLS", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_CENTER() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_CENTER", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_CHANGE() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_CHANGE", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_CHANGE_AXIS() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_CHANGE_AXIS", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_CHANGE_DATASOURCE() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_CHANGE_DATASOURCE", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_CHANGE_ORIENTATION() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_CHANGE_ORIENTATION", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_CHART_AREA() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_CHART_AREA", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_CHART_TOOLS() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_CHART_TOOLS", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_CHECK_ALL() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_CHECK_ALL", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_CHILD_MEMBERS() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_CHILD_MEMBERS", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_CHILDREN() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_CHILDREN", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_CLEAR() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_CLEAR", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_CLIPBOARD() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_CLIPBOARD", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_CLOSE() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_CLOSE", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_CLOSE_ALL_BUT_THIS() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_CLOSE_ALL_BUT_THIS", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENt_COLOR() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENt_COLOR", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_COLUMN_AXIS() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_COLUMN_AXIS", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_COLUMN_AXIS_TOTAL() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_COLUMN_AXIS_TOTAL", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_COLUMN_CELLS_TOTAL() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_COLUMN_CELLS_TOTAL", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_COLUMN_DATA() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_COLUMN_DATA", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_COLUMN_HIERARCHIES() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_COLUMN_HIERARCHIES", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_COMMENTS() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_COMMENTS", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_COMMENTS_SHOW() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_COMMENTS_SHOW", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_CONDITIONAL() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_CONDITIONAL", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_CONDITIONAL1() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_CONDITIONAL1", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_CONNECT() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_CONNECT", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_CONNECT_TO() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_CONNECT_TO", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_CONNECT_TO_CUBE() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_CONNECT_TO_CUBE", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_CONNECTED() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_CONNECTED", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_CONNECTING_TO_CUBE() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_CONNECTING_TO_CUBE", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_CONNECTING_TO_SERVER() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_CONNECTING_TO_SERVER", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_CONNECTOR() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_CONNECTOR", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_CONTAINS() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_CONTAINS", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_CONTRIBUTION() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_CONTRIBUTION", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_CONTRIBUTION_DATA() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_CONTRIBUTION_DATA", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_COPY() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_COPY", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_COPY_STYLE() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_COPY_STYLE", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_COUNT() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_COUNT", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_CREATE() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_CREATE", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_CREATE_MEASURE() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_CREATE_MEASURE", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_CREATE_MEASURE_GROUP() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_CREATE_MEASURE_GROUP", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_CREATE_MEMBER() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_CREATE_MEMBER", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_CREATE_NAMED_SET() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_CREATE_NAMED_SET", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_CREATE_NAMED_SET_GROUP() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_CREATE_NAMED_SET_GROUP", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_CREATE_SET() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_CREATE_SET", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_CREATE_SNAPSHOT_IN() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_CREATE_SNAPSHOT_IN", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_CUBE() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_CUBE", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_CUBE_EXPLORER() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_CUBE_EXPLORER", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_CUBE_OBJECTS() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_CUBE_OBJECTS", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_CURRENT() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_CURRENT", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_CURRENT_DATASOURCE() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_CURRENT_DATASOURCE", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_CURRENT_REPORT() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_CURRENT_REPORT", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_CURRENT_VALUE() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_CURRENT_VALUE", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_CUSTOM() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_CUSTOM", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_CUT() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_CUT", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_DASHBOARD() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_DASHBOARD", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_DATA() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_DATA", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_DATA_ACTUAL() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_DATA_ACTUAL", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_DATA_BARS() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_DATA_BARS", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_DATA_CELLS() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_DATA_CELLS", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_DATA_CELLS_TOTAL() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_DATA_CELLS_TOTAL", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_DATA_NODE() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_DATA_NODE", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_DATA_SOURCE() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_DATA_SOURCE", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_DATA_TREND() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_DATA_TREND", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_DATABASE() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_DATABASE", resourceCulture),String)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ELEMENT_DAX_COMMAND_CANNOT_BE_EMPTY() As String
            Get
                Return CType(ResourceManager.GetObject("ELEMENT_DAX_COMMAND_CANNOT_BE_EMPTY", resourceCulture),String)
            End Get
        End Property
    End Class
End Namespace
