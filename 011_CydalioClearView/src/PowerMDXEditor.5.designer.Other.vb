' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerMDXEditor.5.designer.vb.


Partial Public Class PowerMDXEditor

  Friend Shared Function CreatePivotTable(b As Object, c As Object, d As Object) As Object
    Return Cydalio.Win.OLAP.Source.SourceHelper.GetPivotTable(DirectCast(b, Cydalio.Solutions.DataSource), DirectCast(c, Cydalio.Olap.Data.PivotData), DirectCast(d, Cydalio.OlapParser.ParserBuilder))
  End Function

  Friend Shared Function CreateDefaultPivotTable(b As Object) As Object
    Return Cydalio.Win.OLAP.Source.SourceHelper.GetPivotTable(DirectCast(b, Cydalio.Solutions.DataSource))
  End Function

End Class
