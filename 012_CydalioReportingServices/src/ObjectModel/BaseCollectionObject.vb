' Wraps the list kept by CollectionBase and turns its clear, insert and remove hooks into public
' events, each raised once before the change and once after it completes.
Namespace ObjectModel

Public Class BaseCollectionObject
  Inherits System.Collections.CollectionBase

#Region "Events"

  ''' <summary>
  ''' Clearing is raised before the list is emptied and Cleared after, both without arguments.
  ''' </summary>
  Event Cleared As CollectionClear
  Event Clearing As CollectionClear

  Event Inserting As CollectionChange
  Event Inserted As CollectionChange

  Event Removed As CollectionChange
  Event Removing As CollectionChange

#End Region

#Region "Public Properties"

  Public Overridable ReadOnly Property AssemblyName() As String
    Get
      Return "Cydalio.ReportingServices"
    End Get
  End Property

  Public Overridable ReadOnly Property ModuleName() As String
    Get
      ' Uses the runtime type, so a subclass reports its own full name without overriding.
      Return Me.GetType.FullName
    End Get
  End Property


#End Region

#Region "Public Methods"

  Public Overridable Function IndexOf(ByVal MyValue As Object) As Integer
    ' Returns -1 when the value is absent.
    Return Me.List.IndexOf(MyValue)
  End Function

#End Region

#Region "Internal Methods"

  Protected Overrides Sub OnClear()
    RaiseEvent Clearing()
  End Sub

  Protected Overrides Sub OnClearComplete()
    RaiseEvent Cleared()
  End Sub

  Protected Overrides Sub OnInsert(ByVal MyIndex As Integer, ByVal MyValue As Object)
    ' A handler that throws here stops the insert before the item is stored.
    RaiseEvent Inserting(MyIndex, MyValue)
  End Sub

  Protected Overrides Sub OnInsertComplete(ByVal MyIndex As Integer, ByVal MyValue As Object)
    RaiseEvent Inserted(MyIndex, MyValue)
  End Sub

  Protected Overrides Sub OnRemove(ByVal MyIndex As Integer, ByVal MyValue As Object)
    RaiseEvent Removing(MyIndex, MyValue)
  End Sub

  Protected Overrides Sub OnRemoveComplete(ByVal MyIndex As Integer, ByVal MyValue As Object)
    RaiseEvent Removed(MyIndex, MyValue)
  End Sub

#End Region

End Class

End Namespace
