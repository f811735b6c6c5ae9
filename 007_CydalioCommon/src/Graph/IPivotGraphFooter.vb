' Footer node: setting, style and a PivotGraphTitle; IPivotGraphHeader has the same three members
' of the same types.
Namespace Graph
    '—————————————————————————————————————————————————————————————————————————————————
    ' INTERFACE  IPivotGraphFooter
    '—————————————————————————————————————————————————————————————————————————————————
    Public Interface IPivotGraphFooter
        ReadOnly Property PivotGraphSetting() As PivotGraphSetting
        ReadOnly Property PivotGraphStyle() As PivotGraphStyle

        ReadOnly Property PivotGraphTitle() As PivotGraphTitle
    End Interface
End Namespace
