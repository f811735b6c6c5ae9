' Contract with one parameterless Remove method that takes and returns nothing.
Namespace Win.OLAP
Public Interface IRemoveFromOwner

#Region "Versions Methods/Functions "
    Sub Remove()
#End Region

End Interface
End Namespace
