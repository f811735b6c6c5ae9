''' <summary>
''' A display name and key pair with a validity flag and a cloning method.
''' </summary>
Public Interface IPivotParameterSubstitutionItem

    Property DisplayName As String
    Property KeyName As String
    ReadOnly Property IsValid As Boolean

    Function Clone() As IPivotParameterSubstitutionItem

End Interface
