Namespace ObjectModel

    ''' <summary>
    ''' One default or valid value of a report parameter, with the label shown for it.
    ''' </summary>
    Public Class ReportParameterValue
        Public Property Value() As String
        Public Property Label() As String
    End Class

End Namespace
