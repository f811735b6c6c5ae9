' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from DataOlapReport.16.vb.

Imports Cydalio.Common

Partial Public Class DataOlapReport

    ''' <summary>
    ''' Rebuilds SelectedMembers from the list items. The collection is cleared first, so a call
    ''' with no items leaves it empty. Each item whose Tag is one of the listed OLAP types is
    ''' wrapped in a ParserObject, in item order. Items with no Tag, or with a Tag of any other
    ''' type, add nothing.
    ''' </summary>
    Friend Sub PrepareSelectedMembers()
        Dim lvi As ListViewItem
        Me.SelectedMembers.Clear()
        If Me.Items.Count > 0 Then
            For Each lvi In Me.Items
                If Not lvi.Tag Is Nothing Then
                    ' Select Case True runs the first Case whose comparison is True. Each
                    ' comparison tests the Tag's runtime type for exact identity, so an object of
                    ' a type derived from one of these matches no Case and is skipped.
                    Select Case True
                        Case lvi.Tag.GetType Is GetType(Cydalio.Connectors.Olap.Hierarchy)
                            ' The CType to the matched type selects the ParserObject constructor
                            ' overload for that type at compile time, which is why every branch
                            ' casts separately instead of passing the Tag as Object.
                            Me.SelectedMembers.Add(New Cydalio.OlapParser.ParserObject(CType(lvi.Tag, Cydalio.Connectors.Olap.Hierarchy)))
                        Case lvi.Tag.GetType Is GetType(Cydalio.Connectors.Olap.Level)
                            Me.SelectedMembers.Add(New Cydalio.OlapParser.ParserObject(CType(lvi.Tag, Cydalio.Connectors.Olap.Level)))
                        Case lvi.Tag.GetType Is GetType(Cydalio.Connectors.Olap.Member)
                            Me.SelectedMembers.Add(New Cydalio.OlapParser.ParserObject(CType(lvi.Tag, Cydalio.Connectors.Olap.Member)))
                        Case lvi.Tag.GetType Is GetType(Cydalio.Connectors.Olap.Measure)
                            Me.SelectedMembers.Add(New Cydalio.OlapParser.ParserObject(CType(lvi.Tag, Cydalio.Connectors.Olap.Measure)))
                        Case lvi.Tag.GetType Is GetType(Cydalio.Connectors.Olap.MeasureGroup)
                            Me.SelectedMembers.Add(New Cydalio.OlapParser.ParserObject(CType(lvi.Tag, Cydalio.Connectors.Olap.MeasureGroup)))
                        Case lvi.Tag.GetType Is GetType(Cydalio.Connectors.Olap.CVMember)
                            Me.SelectedMembers.Add(New Cydalio.OlapParser.ParserObject(CType(lvi.Tag, Cydalio.Connectors.Olap.CVMember)))
                        ' PivotMember and PivotMeasure come from Cydalio.Olap.Data rather than
                        ' Cydalio.Connectors.Olap but are wrapped the same way; an item tagged
                        ' with a PivotMeasure, for example, lands in the next branch.
                        Case lvi.Tag.GetType Is GetType(Cydalio.Olap.Data.PivotMember)
                            Me.SelectedMembers.Add(New Cydalio.OlapParser.ParserObject(CType(lvi.Tag, Cydalio.Olap.Data.PivotMember)))
                        Case lvi.Tag.GetType Is GetType(Cydalio.Olap.Data.PivotMeasure)
                            Me.SelectedMembers.Add(New Cydalio.OlapParser.ParserObject(CType(lvi.Tag, Cydalio.Olap.Data.PivotMeasure)))
                        Case lvi.Tag.GetType Is GetType(Cydalio.Connectors.Olap.CalculatedMember)
                            Me.SelectedMembers.Add(New Cydalio.OlapParser.ParserObject(CType(lvi.Tag, Cydalio.Connectors.Olap.CalculatedMember)))
                        Case lvi.Tag.GetType Is GetType(Cydalio.Connectors.Olap.CalculatedSet)
                            Me.SelectedMembers.Add(New Cydalio.OlapParser.ParserObject(CType(lvi.Tag, Cydalio.Connectors.Olap.CalculatedSet)))
                        Case lvi.Tag.GetType Is GetType(Cydalio.Connectors.Olap.NamedSet)
                            Me.SelectedMembers.Add(New Cydalio.OlapParser.ParserObject(CType(lvi.Tag, Cydalio.Connectors.Olap.NamedSet)))
                        Case lvi.Tag.GetType Is GetType(Cydalio.Connectors.Olap.CVRangeMember)
                            Me.SelectedMembers.Add(New Cydalio.OlapParser.ParserObject(CType(lvi.Tag, Cydalio.Connectors.Olap.CVRangeMember)))
                        Case lvi.Tag.GetType Is GetType(Cydalio.Connectors.Olap.CVTimeMember)
                            Me.SelectedMembers.Add(New Cydalio.OlapParser.ParserObject(CType(lvi.Tag, Cydalio.Connectors.Olap.CVTimeMember)))
                        Case lvi.Tag.GetType Is GetType(Cydalio.Connectors.Olap.KPIMember)
                            Me.SelectedMembers.Add(New Cydalio.OlapParser.ParserObject(CType(lvi.Tag, Cydalio.Connectors.Olap.KPIMember)))
                    End Select
                End If
            Next
        End If
    End Sub

End Class
