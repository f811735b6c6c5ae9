' Names the pivot table property keys as strings that match their constant suffixes. Most options
' come as a set of three: one for rows, one for columns, and one for rows and columns together.
Namespace Constants
Public Class PivotTablePropertyConstants
    Public Const PROP_ShowHeaders As String = "ShowHeaders"
    Public Const PROP_ShowFixedRows As String = "ShowFixedRows"
    Public Const PROP_ShowFixedColumns As String = "ShowFixedColumns"


    ''' <summary>
    ''' Each option in this set has separate Rows, Columns and RowsColumns keys, and the same holds
    ''' for the two sets below.
    ''' </summary>
    Public Const PROP_ShowEmptyValuesInRows As String = "ShowEmptyValuesInRows"
    Public Const PROP_ShowEmptyValuesInColumns As String = "ShowEmptyValuesInColumns"
    Public Const PROP_ShowEmptyValuesInRowsColumns As String = "ShowEmptyValuesInRowsColumns"

    Public Const PROP_ShowDistinctMembersInRows As String = "ShowDistinctMembersInRows"
    Public Const PROP_ShowDistinctMembersInColumns As String = "ShowDistinctMembersInColumns"
    Public Const PROP_ShowDistinctMembersInRowsColumns As String = "ShowDistinctMembersInRowsColumns"

    Public Const PROP_UseGenerateInRows As String = "UseGenerateInRows"
    Public Const PROP_UseGenerateInColumns As String = "UseGenerateInColumns"
    Public Const PROP_UseGenerateInRowsColumns As String = "UseGenerateInRowsColumns"

    ''' <summary>
    ''' Server formatting is a single key with no row or column variants.
    ''' </summary>
    Public Const PROP_UseServerFormatting As String = "UseServerFormatting"

End Class
End Namespace
