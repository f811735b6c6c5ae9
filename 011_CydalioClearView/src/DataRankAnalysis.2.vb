' Checks whether a given OLAP member shares its dimension, hierarchy and level with any member
' already held in the list's item tags, ignoring items tagged with anything else.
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

    Friend Function IsSameFamily(ByRef MyMember As Member) As Boolean
        ' An empty list has nothing to match, so the result is False.
        If Me.Items.Count <= 0 Then Return False
        Dim sameFamily As Boolean = False
        Dim itemToCheck As ListViewItem
        For Each itemToCheck In Me.Items
            ' The exact-type check skips items whose Tag is a subclass of Member.
            If itemToCheck.Tag IsNot Nothing AndAlso itemToCheck.Tag.GetType Is GetType(Member) Then
                Dim otherMember As Member = CType(itemToCheck.Tag, Member)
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
