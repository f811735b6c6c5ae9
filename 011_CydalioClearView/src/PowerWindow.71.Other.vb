' Left out (README): members of the 'new window' form called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerWindow.71.vb.

Imports Cydalio
Imports Cydalio.Common
Imports Cydalio.Controls
Imports Cydalio.Solutions
Imports Cydalio.Connectors
Imports Cydalio.Connectors.File
Imports Cydalio.Connectors.Olap
Imports Cydalio.Connectors.Text
Imports Cydalio.Common.Presentation
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Controls
Imports Cydalio.Win.SQL
Imports Cydalio.BIAnalysis.Segmentation
Imports System.Drawing.Printing

Partial Public Class PowerWindow

    ''' <summary>
    ''' Forwards ribbon commands for an OLAP hierarchy, its calculated members and sets, hierarchy
    ''' functions and axis functions to the pivot table returned by PivotTable(Me). Each handler
    ''' follows the same guard chain: the sender must be exactly the expected ribbon control type,
    ''' its Tag must be set and be exactly the object type that operation needs, and a pivot table
    ''' must exist. A failed check ends the handler silently. The Tag itself is passed on unchanged
    ''' together with a PivotTableOperations value naming the operation.
    ''' </summary>
    Private Sub OnMenuViewHierarchyVisualTotals(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim menu As C1.Win.C1Ribbon.RibbonToggleButton
        If MySender Is Nothing Then Exit Sub
        ' Exact type comparison: a control derived from RibbonToggleButton does not pass, and
        ' neither does a CVRibbonButton, which every other handler here expects.
        If Not (MySender.GetType Is GetType(C1.Win.C1Ribbon.RibbonToggleButton)) Then Exit Sub
        menu = CType(MySender, C1.Win.C1Ribbon.RibbonToggleButton)
        If menu.Tag Is Nothing Then Exit Sub
        If Not (menu.Tag.GetType Is GetType(Cydalio.Connectors.Olap.Hierarchy)) Then Exit Sub
        ' PivotTable(Me) is evaluated once for this check and again for the call below, so both
        ' rely on it returning the same table each time.
        If PivotTable(Me) Is Nothing Then Exit Sub
        PivotTable(Me).Execute(PivotTableOperations.SetHierarchyShowVisualTotals, menu.Tag)
    End Sub

    ''' <summary>
    ''' Create handlers require a Hierarchy in the Tag, while the edit and remove handlers below
    ''' require the existing CalculatedMember or CalculatedSet object itself, so one button Tag
    ''' cannot serve both kinds.
    ''' </summary>
    Private Sub OnCreateCalculatedMember(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim button As CVRibbonButton
        If MySender Is Nothing Then Exit Sub
        If Not (MySender.GetType Is GetType(CVRibbonButton)) Then Exit Sub
        button = CType(MySender, CVRibbonButton)
        If button.Tag Is Nothing Then Exit Sub
        If Not (button.Tag.GetType Is GetType(Cydalio.Connectors.Olap.Hierarchy)) Then Exit Sub
        If PivotTable(Me) Is Nothing Then Exit Sub
        PivotTable(Me).Execute(PivotTableOperations.AddCalculatedMember, button.Tag)
    End Sub

    Private Sub OnEditCalculatedMember(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim button As CVRibbonButton
        If MySender Is Nothing Then Exit Sub
        If Not (MySender.GetType Is GetType(CVRibbonButton)) Then Exit Sub
        button = CType(MySender, CVRibbonButton)
        If button.Tag Is Nothing Then Exit Sub
        If Not (button.Tag.GetType Is GetType(Cydalio.Connectors.Olap.CalculatedMember)) Then Exit Sub
        If PivotTable(Me) Is Nothing Then Exit Sub
        ' Editing a calculated member goes through DoThisOperation, while every other handler in
        ' this group calls Execute.
        PivotTable(Me).DoThisOperation(PivotTableOperations.CalculatedMember_Edit, button.Tag)
    End Sub

    Private Sub OnRemoveCalculatedMember(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim button As CVRibbonButton
        If MySender Is Nothing Then Exit Sub
        If Not (MySender.GetType Is GetType(CVRibbonButton)) Then Exit Sub
        button = CType(MySender, CVRibbonButton)
        If button.Tag Is Nothing Then Exit Sub
        If Not (button.Tag.GetType Is GetType(Cydalio.Connectors.Olap.CalculatedMember)) Then Exit Sub
        If PivotTable(Me) Is Nothing Then Exit Sub
        ' Removal needs the CalculatedMember object; a Tag holding a Hierarchy instead fails the
        ' type check and nothing is removed.
        PivotTable(Me).Execute(PivotTableOperations.RemoveCalculatedMember, button.Tag)
    End Sub

    Private Sub OnCreateCalculatedSet(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim button As CVRibbonButton
        If MySender Is Nothing Then Exit Sub
        If Not (MySender.GetType Is GetType(CVRibbonButton)) Then Exit Sub
        button = CType(MySender, CVRibbonButton)
        If button.Tag Is Nothing Then Exit Sub
        If Not (button.Tag.GetType Is GetType(Cydalio.Connectors.Olap.Hierarchy)) Then Exit Sub
        If PivotTable(Me) Is Nothing Then Exit Sub
        PivotTable(Me).Execute(PivotTableOperations.AddCalculatedSet, button.Tag)
    End Sub

    Private Sub OnEditCalculatedSet(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim button As CVRibbonButton
        If MySender Is Nothing Then Exit Sub
        If Not (MySender.GetType Is GetType(CVRibbonButton)) Then Exit Sub
        button = CType(MySender, CVRibbonButton)
        If button.Tag Is Nothing Then Exit Sub
        If Not (button.Tag.GetType Is GetType(Cydalio.Connectors.Olap.CalculatedSet)) Then Exit Sub
        If PivotTable(Me) Is Nothing Then Exit Sub
        ' Editing a calculated set, unlike editing a calculated member, is sent through Execute
        ' with PivotTableOperations.EditCalculatedSet.
        PivotTable(Me).Execute(PivotTableOperations.EditCalculatedSet, button.Tag)
    End Sub

    Private Sub OnRemoveCalculatedSet(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim button As CVRibbonButton
        If MySender Is Nothing Then Exit Sub
        If Not (MySender.GetType Is GetType(CVRibbonButton)) Then Exit Sub
        button = CType(MySender, CVRibbonButton)
        If button.Tag Is Nothing Then Exit Sub
        If Not (button.Tag.GetType Is GetType(Cydalio.Connectors.Olap.CalculatedSet)) Then Exit Sub
        If PivotTable(Me) Is Nothing Then Exit Sub
        PivotTable(Me).Execute(PivotTableOperations.RemoveCalculatedSet, button.Tag)
    End Sub

    ''' <summary>
    ''' Hierarchy functions take a Hierarchy Tag, the same type the create calculated member and
    ''' create calculated set handlers accept.
    ''' </summary>
    Private Sub OnCreateHierarchyFunction(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim button As CVRibbonButton
        If MySender Is Nothing Then Exit Sub
        If Not (MySender.GetType Is GetType(CVRibbonButton)) Then Exit Sub
        button = CType(MySender, CVRibbonButton)
        If button.Tag Is Nothing Then Exit Sub
        If Not (button.Tag.GetType Is GetType(Cydalio.Connectors.Olap.Hierarchy)) Then Exit Sub
        If PivotTable(Me) Is Nothing Then Exit Sub
        PivotTable(Me).Execute(PivotTableOperations.AddFunction, button.Tag)
    End Sub

    Private Sub OnCreateRowAxisFunction(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim button As CVRibbonButton
        If MySender Is Nothing Then Exit Sub
        If Not (MySender.GetType Is GetType(CVRibbonButton)) Then Exit Sub
        button = CType(MySender, CVRibbonButton)
        If button.Tag Is Nothing Then Exit Sub
        ' Axis functions are keyed to a Cydalio.OlapParser.Parser rather than a hierarchy, so a
        ' button for them must carry the parser object in its Tag.
        If Not (button.Tag.GetType Is GetType(Cydalio.OlapParser.Parser)) Then Exit Sub
        If PivotTable(Me) Is Nothing Then Exit Sub
        PivotTable(Me).Execute(PivotTableOperations.AddRowAxisFunction, button.Tag)
    End Sub

    ''' <summary>
    ''' Differs from the row axis handler only in the operation value passed, AddColumnAxisFunction.
    ''' </summary>
    Private Sub OnCreateColumnAxisFunction(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim button As CVRibbonButton
        If MySender Is Nothing Then Exit Sub
        If Not (MySender.GetType Is GetType(CVRibbonButton)) Then Exit Sub
        button = CType(MySender, CVRibbonButton)
        If button.Tag Is Nothing Then Exit Sub
        If Not (button.Tag.GetType Is GetType(Cydalio.OlapParser.Parser)) Then Exit Sub
        If PivotTable(Me) Is Nothing Then Exit Sub
        PivotTable(Me).Execute(PivotTableOperations.AddColumnAxisFunction, button.Tag)
    End Sub

End Class
