Imports Cydalio.Connectors.OLAP
Imports Cydalio.Olap.Data
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports C1.Win.C1FlexGrid

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region " Private Functions "


#Region " Context Menu Handling "



    ''' <summary>
    ''' The currently highlightedmember should be made visible only.
    ''' </summary>
    Private Sub IsolateMember(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim MyDesign As ToolStripMenuItem
        Dim IsNothing As Boolean

        IsNothing = MySender Is Nothing
        If IsNothing Then Return

        IsNothing = Not (MySender.GetType() Is GetType(ToolStripMenuItem))
        If IsNothing Then Return

        MyDesign = CType(MySender, ToolStripMenuItem)

        IsNothing = MyDesign Is Nothing
        If IsNothing Then Return

        IsNothing = MyDesign.Tag Is Nothing
        If IsNothing Then Return

        ' No type check is made on the tag here, so whatever object the menu item carries goes to
        ' DoThisOperation.
        Me.DoThisOperation(PivotTableOperations.IsolateMember, MyDesign.Tag)

    End Sub


    ''' <summary>
    ''' The currently highlighted Members should be made visible only.
    ''' </summary>
    Private Sub IsolateMemberMore(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim MyDesign As ToolStripMenuItem
        Dim IsNothing As Boolean

        IsNothing = sender Is Nothing
        If IsNothing Then Return

        IsNothing = Not (sender.GetType() Is GetType(ToolStripMenuItem))
        If IsNothing Then Return

        MyDesign = CType(sender, ToolStripMenuItem)

        IsNothing = MyDesign Is Nothing
        If IsNothing Then Return

        IsNothing = MyDesign.Tag Is Nothing
        If IsNothing Then Return

        ' As in the other member handlers, the tag's type is not checked before IsolateMemberMore.
        Me.DoThisOperation(PivotTableOperations.IsolateMemberMore, MyDesign.Tag)

    End Sub


    ''' <summary>
    ''' The selected member should be removed from the analysis.
    ''' </summary>
    Private Sub RemoveMember(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim MyDesign As ToolStripMenuItem
        Dim IsNothing As Boolean

        IsNothing = sender Is Nothing
        If IsNothing Then Return

        IsNothing = Not (sender.GetType() Is GetType(ToolStripMenuItem))
        If IsNothing Then Return

        MyDesign = CType(sender, ToolStripMenuItem)

        IsNothing = MyDesign Is Nothing
        If IsNothing Then Return

        IsNothing = MyDesign.Tag Is Nothing
        If IsNothing Then Return

        ' The tag is passed unchecked, unlike RemoveHeirarchy, which demands a Hierarchy.
        Me.DoThisOperation(PivotTableOperations.RemoveMember, MyDesign.Tag)

    End Sub

    ''' <summary>
    ''' The selected member should be removed from the analysis.
    ''' </summary>
    Private Sub RemoveMemberMore(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

#End Region

#End Region

End Class
