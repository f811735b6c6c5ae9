' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports C1.Win.C1FlexGrid
Imports Cydalio.Olap.Data

Namespace Win.OLAP
  Partial Public MustInherit Class PivotTable

' Moved out of PivotTable.11.vb: ResetMe (nothing calls it) resets a covered table that exists nowhere in this program.

    Protected Overridable Sub ResetMe()
      Me.ResetCoveredTable()
    End Sub

End Class
End Namespace
