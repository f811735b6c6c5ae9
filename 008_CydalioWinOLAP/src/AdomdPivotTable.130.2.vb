' Turns a dropped or selected OLAP object into the members to use as report filters. A member,
' measure or calculated member becomes the single filter entry directly. A hierarchy, level or
' parser wrapper only yields a hierarchy, and a multi-select member dialog is shown for it. The
' result is Nothing rather than an empty collection whenever no hierarchy or no members come out.
Option Explicit On 

Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapParser
Imports C1.Win.C1FlexGrid
Imports Cydalio.Common
Imports Cydalio.Win.OLAP.Source


Partial Public Class AdomdPivotTable
  Inherits PivotTable

  Public Overrides Function GetReportFilters2(ByRef MyDataObject As Object) As ParserObjects

    Dim h As Cydalio.Connectors.Olap.Hierarchy = Nothing
    Dim pos As ParserObjects = Nothing
    Dim pl As ParserLevel = Nothing
    Dim dialG_ As DialogSelectFilterMembers = Nothing

    If MyDataObject Is Nothing Then
      Return Nothing
    Else

      h = Nothing
      pos = New ParserObjects

      ' Types are matched exactly with GetType Is, so a subclass of these types matches no case,
      ' leaves h Nothing and gives Nothing.
      Select Case True
        Case MyDataObject.GetType() Is GetType(Cydalio.Connectors.Olap.Hierarchy)
          h = CType(MyDataObject, Cydalio.Connectors.Olap.Hierarchy)

        Case MyDataObject.GetType() Is GetType(Cydalio.Connectors.Olap.Level)
          h = CType(MyDataObject, Cydalio.Connectors.Olap.Level).Hierarchy

        Case MyDataObject.GetType() Is GetType(Cydalio.Connectors.Olap.Member)
          h = CType(MyDataObject, Cydalio.Connectors.Olap.Member).Hierarchy
          ' The dropped member is itself the filter, so pos is non-empty and the dialog below is
          ' skipped.
          pos.Add(New ParserObject(MyDataObject))

        Case MyDataObject.GetType() Is GetType(Cydalio.Connectors.Olap.Measure)
          h = CType(MyDataObject, Cydalio.Connectors.Olap.Measure).Hierarchy
          pos.Add(New ParserObject(MyDataObject))

        Case MyDataObject.GetType() Is GetType(Cydalio.Connectors.Olap.CalculatedMember)
          h = CType(MyDataObject, Cydalio.Connectors.Olap.CalculatedMember).Hierarchy
          pos.Add(New ParserObject(MyDataObject))

        Case MyDataObject.GetType() Is GetType(Cydalio.OlapParser.ParserHierarchy)
          h = CType(MyDataObject, Cydalio.OlapParser.ParserHierarchy).Hierarchy

        Case MyDataObject.GetType() Is GetType(Cydalio.OlapParser.ParserLevel)
          pl = CType(MyDataObject, ParserLevel)
          If pl Is Nothing Then
            Return Nothing
          End If
          If pl.Level Is Nothing Then
            Return Nothing
          End If
          h = pl.Level.Hierarchy

      End Select

      If h Is Nothing Then
        Return Nothing
      End If

      ' The dialog opens only when no member was taken directly, that is, for hierarchy, level and
      ' parser inputs.
      If pos.Count = 0 Then
        dialG_ = New DialogSelectFilterMembers(h, Me.ColorSchema, True)
        Try
          With dialG_
            .MultiSelect = True
            .ShowDialog()
            ' On cancel, pos stays the empty collection and the method falls through to return
            ' Nothing.
            If .DialogOk Then

              ' ParserObjects replaces the list outright and may be Nothing, hence the check below.
              pos = .ParserObjects

            End If
          End With
        Finally
          ' Disposing in Finally releases the dialog even if ShowDialog throws.
          If dialG_ Is Nothing = False Then
            dialG_.Dispose()
          End If
        End Try
      End If

      If pos Is Nothing Then
        Return Nothing
      End If

      ' An empty selection collapses to Nothing, so callers need to test only for Nothing.
      If pos.Count > 0 Then
        Return pos
      Else
        Return Nothing
      End If
    End If

  End Function

End Class
