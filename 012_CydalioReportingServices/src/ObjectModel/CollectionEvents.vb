Namespace ObjectModel

    ''' <summary>Raised by BaseCollectionObject before and after it is cleared.</summary>
    Public Delegate Sub CollectionClear()

    ''' <summary>Raised by BaseCollectionObject around an insert or a removal at MyIndex.</summary>
    Public Delegate Sub CollectionChange(ByVal MyIndex As Integer, ByVal MyValue As Object)

End Namespace
