Option Explicit On
Option Strict On

Imports Cydalio.DBServer


Partial Public Class ReportGroups : Inherits BaseCollection(Of ReportGroup)

   ''' <summary>
   ''' Initializes a new instance of the <see cref="ReportGroups"/> class.
   ''' </summary>
   Public Sub New()

   End Sub

#Region "Implement abstract methods"

   ''' <summary>
   ''' The default is to return true (delete is allowed)
   ''' </summary>
   ''' <param name="item">The object we are considering deleting</param>
   ''' <returns>True if the object can be deleted</returns>
   Friend Overrides Function CanRemoveItem(ByVal item As ReportGroup) As Boolean

      ' The item is never inspected, so removal is allowed for every report group in this
      ' collection, whatever its state or contents.
      Return True

   End Function
#End Region

End Class
