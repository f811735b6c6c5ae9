' Menu-click handlers for the pivot table's context menu. Each one accepts only a sender whose
' runtime type is exactly ToolStripMenuItem, and it reads the target object from that item's Tag.
' The hierarchy handlers also require a Tag of exactly the Hierarchy type before passing it to
' ApplyOperation or FindHierarchy. The member handler passes any non-null Tag to DoThisOperation.
' Any failed check returns silently, so a menu item built without the right Tag does nothing when
' clicked.
Imports Cydalio.Connectors.OLAP
Imports Cydalio.Olap.Data
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports C1.Win.C1FlexGrid

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' The currently highlighted hierarchy should be made visible only.
    ''' </summary>
    Private Sub IsolateHeirarchy(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim MyDesign As ToolStripMenuItem
        Dim IsNothing As Boolean

        IsNothing = MySender Is Nothing
        If IsNothing Then Return

        ' GetType Is compares exact runtime types, so a class derived from ToolStripMenuItem is
        ' rejected here, unlike with a TypeOf check.
        IsNothing = Not (MySender.GetType() Is GetType(ToolStripMenuItem))
        If IsNothing Then Return

        MyDesign = CType(MySender, ToolStripMenuItem)

        IsNothing = MyDesign Is Nothing
        If IsNothing Then Return

        IsNothing = MyDesign.Tag Is Nothing
        If IsNothing Then Return

        ' Only a Tag whose exact type is Hierarchy reaches the isolate operation; a subclass of
        ' Hierarchy is ignored.
        IsNothing = Not (MyDesign.Tag.GetType() Is GetType(Cydalio.Connectors.Olap.Hierarchy))
        If IsNothing Then Return

        Me.ApplyOperation(Cydalio.Win.Controls.PivotTableOperations.Isolate, MyDesign.Tag)

    End Sub
    ''' <summary>
    ''' The selected hierarchy should be removed from the analysis.
    ''' </summary>
    Private Sub RemoveHeirarchy(ByVal MySender As System.Object, ByVal e As System.EventArgs)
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

        ' The same exact-type rule as in IsolateHeirarchy applies: the removal runs only for a Tag
        ' that is exactly a Hierarchy.
        IsNothing = Not (MyDesign.Tag.GetType() Is GetType(Cydalio.Connectors.Olap.Hierarchy))
        If IsNothing Then Return

        Me.ApplyOperation(Cydalio.Win.Controls.PivotTableOperations.RemoveHeirarchy, MyDesign.Tag)

    End Sub

    ''' <summary>
    ''' Find is used when we do not know in which hierarchy the Member belongs.
    ''' </summary>
    Private Sub OnMenuFind(ByVal MySender As System.Object, ByVal e As System.EventArgs)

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

        Dim HierarchicalSearch As Boolean = True

        ' IsNothing here is True when the Tag is exactly a Hierarchy, because it compares True
        ' with the type test; the guard below therefore returns for every other Tag.
        IsNothing = (HierarchicalSearch = (MyDesign.Tag.GetType() Is GetType(Cydalio.Connectors.Olap.Hierarchy)))

        If Not IsNothing Then Return

        ' The cast cannot fail at this point because the exact type was confirmed above.
        Me.FindHierarchy(CType(MyDesign.Tag, Cydalio.Connectors.Olap.Hierarchy))

    End Sub

    ''' <summary>
    ''' The currently highlighted Members should be made visible only.
    ''' </summary>
    Private Sub IsolateMembers(ByVal MySender As System.Object, ByVal e As System.EventArgs)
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

        ' The tag is passed on unchecked; IsolateMembers receives whatever the menu item carries.
        Me.DoThisOperation(PivotTableOperations.IsolateMembers, MyDesign.Tag)

    End Sub

End Class
