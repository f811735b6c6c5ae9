' Header node with the same three members as IPivotGraphFooter: a setting, a style and a
' PivotGraphTitle.
Namespace Graph
    '—————————————————————————————————————————————————————————————————————————————————
    ' INTERFACE  IPivotGraphHeader
    '—————————————————————————————————————————————————————————————————————————————————
    Public Interface IPivotGraphHeader
        ReadOnly Property PivotGraphSetting() As PivotGraphSetting
        ReadOnly Property PivotGraphStyle() As PivotGraphStyle

        ReadOnly Property PivotGraphTitle() As PivotGraphTitle
    End Interface
End Namespace
