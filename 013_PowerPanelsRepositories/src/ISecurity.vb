''' <summary>
''' Whether an entry of the repository may be changed or deleted.
''' </summary>
Public Interface ISecurity
    Property CanBeChanged() As Boolean
    Property CanBeDeleted() As Boolean
End Interface
