' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from DataRankAnalysis.2.vb.

Imports System
Imports Cydalio.Common.Strings
Imports Cydalio.Connectors.Olap

Partial Public Class DataRankAnalysis

    ''' <summary>
    ''' Collects the UniqueName of the hierarchy behind each list item, in list order: one name per
    ''' item, and one name per hierarchy for a named set. Items with no Tag, or with a Tag whose
    ''' type matches none of those listed, add nothing, and an empty list returns an empty
    ''' CVStrings.
    ''' </summary>
    Friend Function GetHierarchies() As CVStrings
        Dim StringsToProcess As New CVStrings
        If Me.Items.Count <= 0 Then Return StringsToProcess
        Dim h As Hierarchy
        For Each item As ListViewItem In Me.Items
            If item.Tag Is Nothing Then Continue For
            ' GetType Is compares exact types, so a subclass of any listed type falls through
            ' every branch and adds nothing.
            If item.Tag.GetType Is GetType(Member) Then
                StringsToProcess.Add(CType(item.Tag, Member).Hierarchy.UniqueName)
            ElseIf item.Tag.GetType Is GetType(Level) Then
                StringsToProcess.Add(CType(item.Tag, Level).Hierarchy.UniqueName)
            ElseIf item.Tag.GetType Is GetType(CVMember) Then
                StringsToProcess.Add(CType(item.Tag, CVMember).Hierarchy.UniqueName)
            ElseIf item.Tag.GetType Is GetType(CVRangeMember) Then
                StringsToProcess.Add(CType(item.Tag, CVRangeMember).Hierarchy.UniqueName)
            ElseIf item.Tag.GetType Is GetType(CVTimeMember) Then
                StringsToProcess.Add(CType(item.Tag, CVTimeMember).Hierarchy.UniqueName)
            ElseIf item.Tag.GetType Is GetType(CalculatedMember) Then
                StringsToProcess.Add(CType(item.Tag, CalculatedMember).Hierarchy.UniqueName)
            ElseIf item.Tag.GetType Is GetType(CalculatedSet) Then
                StringsToProcess.Add(CType(item.Tag, CalculatedSet).Dim_Hierarchy.UniqueName)
            ElseIf item.Tag.GetType Is GetType(Measure) Then
                StringsToProcess.Add(CType(item.Tag, Measure).Hierarchy.UniqueName)
            ElseIf item.Tag.GetType Is GetType(NamedSet) Then
                Dim ns As NamedSet = CType(item.Tag, NamedSet)
                ' A named set with no hierarchies adds nothing, and one with three hierarchies
                ' adds three names.
                If ns.Hierarchies.Count > 0 Then
                    For Each h In ns.Hierarchies
                        StringsToProcess.Add(h.UniqueName)
                    Next
                End If
            End If
        Next
        Return StringsToProcess
    End Function

End Class
