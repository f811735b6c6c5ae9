' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Docking
Imports Cydalio.Win.Controls.Editors
Imports C1.Win.C1Command
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Cydalio.Common.Configuration
Imports System.ComponentModel
Imports Cydalio.Win.OLAP

Namespace BIAnalysis.Segmentation
    Partial Public MustInherit Class SegmentationControl

' Moved out of SegmentationControl.5.vb: members that nothing calls, written against another design of the class
' (names that exist nowhere in this program).

        Public ReadOnly Property IsPrintEnabled() As Boolean
            Get
                ' Printing needs at least one panel in the first panel group. OrElse
                ' short-circuits, so PanelGroup(0) is only indexed once the group is known to be
                ' non-empty.
                If Not (Me.PanelGroup Is Nothing OrElse Me.PanelGroup.Count <= 0) AndAlso Not (Me.PanelGroup(0).Panels Is Nothing OrElse Me.PanelGroup(0).Panels.Count <= 0) Then
                    Return True
                Else
                    Return False
                End If
            End Get
        End Property

' Moved out of SegmentationControl.5.vb: MaxNodes and MaxMembers as first written clamp the counts of a DimensionHierarchyNavigator
' that exists nowhere in this program; SegmentationControl.Gaps.vb returns the stored values, as they do without one.
        ''' <summary>
        ''' With a navigator, its level count is clamped to the range 3 to 100. For example, 2
        ''' levels gives 3 and 150 gives 100. Without a navigator, the stored field is returned
        ''' unclamped.
        ''' </summary>
        Public ReadOnly Property MaxNodes() As Integer
            Get
                If DimensionHierarchyNavigator Is Nothing Then
                    Return mvarMaxNodes
                ElseIf DimensionHierarchyNavigator.LevelCount > 100 Then
                    Return 100
                ElseIf DimensionHierarchyNavigator.LevelCount < 3 Then
                    Return 3
                Else
                    Return DimensionHierarchyNavigator.LevelCount
                End If
            End Get
        End Property

        ''' <summary>
        ''' With a navigator, its member count is clamped to the range 100 to 100000. For example,
        ''' 40 members gives 100 and 250000 gives 100000. Without a navigator, the stored field is
        ''' returned.
        ''' </summary>
        Public ReadOnly Property MaxMembers() As Integer
            Get
                If DimensionHierarchyNavigator Is Nothing Then
                    Return mvarMaxMembers
                ElseIf DimensionHierarchyNavigator.MemberCount > 100000 Then
                    Return 100000
                ElseIf DimensionHierarchyNavigator.MemberCount < 100 Then
                    Return 100
                Else
                    Return DimensionHierarchyNavigator.MemberCount
                End If
            End Get
        End Property

End Class
End Namespace
