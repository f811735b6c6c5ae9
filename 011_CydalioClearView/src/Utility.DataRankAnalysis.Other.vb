' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from Utility.DataRankAnalysis.vb.

Imports C1.Win.C1FlexGrid
Imports C1.C1Excel
Imports Cydalio.Common
Imports C1.Win.C1Chart
Imports Cydalio.Connectors.Olap
Imports Cydalio.Connectors
Imports Cydalio.Win.OLAP
Imports Cydalio.OlapServer

Partial Public Class DataRankAnalysis

    ''' <summary>
    ''' Rebuilds SelectedMembers from the list's items in item order. Each item whose Tag has one of
    ''' the OLAP or pivot types tested below is wrapped in a ParserObject, so the list's order
    ''' becomes the order of the parsed selection.
    ''' </summary>
    Friend Sub PrepareSelectedMembers()

        ' Clearing first makes a repeated call replace the selection rather than append to it.
        ' With no items, the selection ends up empty.
        Me.SelectedMembers.Clear()

        'retrieve the selectedMembers as ParserObjects
        If Me.Items.Count > 0 Then

            For Each selectedItem As ListViewItem In Me.Items

                ' Items without a Tag add nothing.
                If Not selectedItem.Tag Is Nothing Then

                    ' Select Case True runs the first Case whose test is True. Each test compares
                    ' the Tag's exact runtime type with Is, so a Tag whose type only derives from
                    ' one of these types matches no Case, and its item is skipped, as is a Tag of
                    ' any other type. Each Case casts to the type it tested, which picks the
                    ' matching ParserObject constructor overload.
                    Select Case True
                        Case selectedItem.Tag.GetType() Is GetType(Connectors.Olap.Hierarchy)
                            Me.SelectedMembers.Add(New OlapParser.ParserObject(CType(selectedItem.Tag, Connectors.Olap.Hierarchy)))

                        Case selectedItem.Tag.GetType() Is GetType(Connectors.Olap.Level)
                            Me.SelectedMembers.Add(New OlapParser.ParserObject(CType(selectedItem.Tag, Connectors.Olap.Level)))

                        Case selectedItem.Tag.GetType() Is GetType(Connectors.Olap.Member)
                            Me.SelectedMembers.Add(New OlapParser.ParserObject(CType(selectedItem.Tag, Connectors.Olap.Member)))

                        Case selectedItem.Tag.GetType() Is GetType(Connectors.Olap.Measure)
                            Me.SelectedMembers.Add(New OlapParser.ParserObject(CType(selectedItem.Tag, Connectors.Olap.Measure)))

                        Case selectedItem.Tag.GetType() Is GetType(Connectors.Olap.CVMember)
                            Me.SelectedMembers.Add(New OlapParser.ParserObject(CType(selectedItem.Tag, Connectors.Olap.CVMember)))

                        ' Pivot members and measures come from Cydalio.Olap.Data rather than from
                        ' the connector types, but they are wrapped in the same way.
                        Case selectedItem.Tag.GetType() Is GetType(Cydalio.Olap.Data.PivotMember)
                            Me.SelectedMembers.Add(New OlapParser.ParserObject(CType(selectedItem.Tag, Cydalio.Olap.Data.PivotMember)))

                        Case selectedItem.Tag.GetType() Is GetType(Cydalio.Olap.Data.PivotMeasure)
                            Me.SelectedMembers.Add(New OlapParser.ParserObject(CType(selectedItem.Tag, Cydalio.Olap.Data.PivotMeasure)))

                        Case selectedItem.Tag.GetType() Is GetType(Connectors.Olap.CalculatedMember)
                            Me.SelectedMembers.Add(New OlapParser.ParserObject(CType(selectedItem.Tag, Connectors.Olap.CalculatedMember)))

                        Case selectedItem.Tag.GetType() Is GetType(Connectors.Olap.CalculatedSet)
                            Me.SelectedMembers.Add(New OlapParser.ParserObject(CType(selectedItem.Tag, Connectors.Olap.CalculatedSet)))

                        Case selectedItem.Tag.GetType() Is GetType(Connectors.Olap.CVRangeMember)
                            Me.SelectedMembers.Add(New OlapParser.ParserObject(CType(selectedItem.Tag, Connectors.Olap.CVRangeMember)))

                        Case selectedItem.Tag.GetType() Is GetType(Connectors.Olap.CVTimeMember)
                            Me.SelectedMembers.Add(New OlapParser.ParserObject(CType(selectedItem.Tag, Connectors.Olap.CVTimeMember)))

                        Case selectedItem.Tag.GetType() Is GetType(Connectors.Olap.NamedSet)
                            Me.SelectedMembers.Add(New OlapParser.ParserObject(CType(selectedItem.Tag, Connectors.Olap.NamedSet)))

                    End Select

                End If

            Next

        End If
    End Sub

End Class
