' Holds one ADOMD.NET cell, passed once to the shared CreateInstance factory and kept in a private
' field.
Imports Cydalio.OLAP

Public Class AdomdErrorCell
       Private mvarCell As Microsoft.AnalysisServices.AdomdClient.Cell
       Public Shared Function CreateInstance(ByVal MyCell As Microsoft.AnalysisServices.AdomdClient.Cell) As AdomdErrorCell
           Return New AdomdErrorCell(MyCell)
       End Function
       ''' <summary>
       ''' Private, so CreateInstance is the only way to build one; a null cell is stored without
       ''' any check.
       ''' </summary>
       Private Sub New(ByVal MyCell As Microsoft.AnalysisServices.AdomdClient.Cell)
           mvarCell = MyCell
       End Sub

   End Class
