''' <summary>
''' Command text run against a data source, with a rule item, a validity check, a reset and a clone.
''' </summary>
Public Interface IPivotParameterSubstitutionQuery

    Property CommandText As String
    Property DataSource As PivotParameterDataSource
    Property Rule As IPivotParameterSubstitutionItem
    ReadOnly Property IsValid As Boolean
    Sub Reset()
    Function Clone() As PivotParameterSubstitutionQuery

End Interface
