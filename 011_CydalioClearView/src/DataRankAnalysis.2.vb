Imports System
Imports Cydalio.Common.Strings
Imports Cydalio.Connectors.Olap

Partial Public Class DataRankAnalysis
    Inherits ListView
#Region "Methods"

#Region "Public"

#End Region

#Region "Friend"

#End Region

#Region "Private"

#End Region

#End Region

#Region "Member Dimension"

    ''' <summary>
    ''' Returns an empty collection, never Nothing, when the list has no items. A NamedSet tag adds
    ''' one name per hierarchy it spans.
    ''' </summary>
    Friend Function GetHierarchies() As CVStrings
        Dim StringsToProcess As New CVStrings
        If Me.Items.Count <= 0 Then Return StringsToProcess
        Dim h As Hierarchy
        For Each item As ListViewItem In Me.Items
            If item.Tag Is Nothing Then Continue For
            ' Types are matched exactly, not by inheritance, so a tag whose runtime type is not
            ' listed here adds nothing.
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
                If ns.Hierarchies.Count > 0 Then
                    For Each h In ns.Hierarchies
                        StringsToProcess.Add(h.UniqueName)
                    Next
                End If
            End If
        Next
        Return StringsToProcess
    End Function
    ''' <summary>
    ''' Only tags whose type is exactly Member are compared. If MyMember is itself in the list, it
    ''' matches its own item. MyMember and its Dimension, Hierarchy and Level must be set once a
    ''' Member item is reached.
    ''' </summary>
    Friend Function IsSameFamily(ByRef MyMember As Member) As Boolean
        If Me.Items.Count <= 0 Then Return False
        Dim sameFamily As Boolean = False
        Dim itemToCheck As ListViewItem
        For Each itemToCheck In Me.Items
            If itemToCheck.Tag IsNot Nothing AndAlso itemToCheck.Tag.GetType Is GetType(Member) Then
                Dim otherMember As Member = CType(itemToCheck.Tag, Member)
                ' String.Equals is ordinal and case-sensitive, so names differing only in case
                ' count as different families.
                If MyMember.Dimension.UniqueName.Equals(otherMember.Dimension.UniqueName) AndAlso _
                   MyMember.Hierarchy.UniqueName.Equals(otherMember.Hierarchy.UniqueName) AndAlso _
                   MyMember.Level.UniqueName.Equals(otherMember.Level.UniqueName) Then
                    sameFamily = True
                    Exit For
                End If
            End If
        Next
        Return sameFamily
    End Function
#End Region

End Class
