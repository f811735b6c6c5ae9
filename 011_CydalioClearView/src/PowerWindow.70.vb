' Ribbon menu handlers on this form that rearrange the pivot table's OLAP hierarchies. Each
' handler checks the sender's exact runtime type, reads the Hierarchy stored in its Tag, and
' passes it with a PivotTableOperations value to PivotTable(Me).OrganizeHierarchy. The handlers
' keep no state of their own and depend only on PivotTable(Me) returning this form's pivot table.
' Each one returns silently if the sender, its Tag or the pivot table is Nothing, or if a type
' does not match.
Imports Lormetro.Client.net2
Imports Lormetro.Core.net2
Imports Cydalio.Solutions
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Chart
Imports Cydalio.Win.Controls.CSharp
Imports Cydalio.Win.Olap

Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm


    ''' <summary>
    ''' Moves the tagged hierarchy to the top-left position. Either a CVRibbonButton or a
    ''' RibbonSplitButton can raise it, so the same menu item works from a plain button or a split
    ''' button.
    ''' </summary>
    Private Sub OnMenuHierarchyPositionTopLeft(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim pHierarchy As Object
        Dim RBtn As CVRibbonButton
        Dim SBtn As C1.Win.C1Ribbon.RibbonSplitButton

        If MySender Is Nothing Then Exit Sub

        pHierarchy = Nothing

        ' Select Case True runs the first Case whose comparison is True. GetType() Is GetType(...)
        ' needs an exact type match, so an instance of a subclass of either button type falls to
        ' Case Else and nothing happens. The Tag check is exact in the same way, so a subclass of
        ' Hierarchy is rejected too.
        Select Case True
            Case MySender.GetType() Is GetType(CVRibbonButton)
                RBtn = CType(MySender, CVRibbonButton)
                If RBtn.Tag Is Nothing Then Exit Sub
                If RBtn.Tag.GetType() IsNot GetType(Cydalio.Connectors.Olap.Hierarchy) Then Exit Sub
                pHierarchy = RBtn.Tag
            Case MySender.GetType() Is GetType(C1.Win.C1Ribbon.RibbonSplitButton)
                SBtn = CType(MySender, C1.Win.C1Ribbon.RibbonSplitButton)
                If SBtn.Tag Is Nothing Then Exit Sub
                If SBtn.Tag.GetType() IsNot GetType(Cydalio.Connectors.Olap.Hierarchy) Then Exit Sub
                pHierarchy = SBtn.Tag
            Case Else
                Exit Sub
        End Select

        If pHierarchy Is Nothing Then Exit Sub

        If PivotTable(Me) Is Nothing Then Exit Sub

        ' Measure and non-measure hierarchies both receive ShiftToTopLeft. The cast cannot fail
        ' because the Tag's exact type was checked above.
        If CType(pHierarchy, Cydalio.Connectors.Olap.Hierarchy).IsMeasureHierarchy Then
            PivotTable(Me).OrganizeHierarchy(PivotTableOperations.ShiftToTopLeft, pHierarchy)
        Else
            PivotTable(Me).OrganizeHierarchy(PivotTableOperations.ShiftToTopLeft, pHierarchy)
        End If

    End Sub

    ''' <summary>
    ''' Moves the tagged hierarchy to the bottom-right position. It uses the same sender and Tag
    ''' guards as the top-left handler, differing only in the operation sent.
    ''' </summary>
    Private Sub OnMenuHierarchyPositionBottomRight(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim pHierarchy As Object
        Dim RBtn As CVRibbonButton
        Dim SBtn As C1.Win.C1Ribbon.RibbonSplitButton

        If MySender Is Nothing Then Exit Sub

        pHierarchy = Nothing

        Select Case True
            Case MySender.GetType() Is GetType(CVRibbonButton)
                RBtn = CType(MySender, CVRibbonButton)
                If RBtn.Tag Is Nothing Then Exit Sub
                If RBtn.Tag.GetType() IsNot GetType(Cydalio.Connectors.Olap.Hierarchy) Then Exit Sub
                pHierarchy = RBtn.Tag
            Case MySender.GetType() Is GetType(C1.Win.C1Ribbon.RibbonSplitButton)
                SBtn = CType(MySender, C1.Win.C1Ribbon.RibbonSplitButton)
                If SBtn.Tag Is Nothing Then Exit Sub
                If SBtn.Tag.GetType() IsNot GetType(Cydalio.Connectors.Olap.Hierarchy) Then Exit Sub
                pHierarchy = SBtn.Tag
            Case Else
                Exit Sub
        End Select

        If pHierarchy Is Nothing Then Exit Sub

        If PivotTable(Me) Is Nothing Then Exit Sub

        If CType(pHierarchy, Cydalio.Connectors.Olap.Hierarchy).IsMeasureHierarchy Then
            PivotTable(Me).OrganizeHierarchy(PivotTableOperations.ShiftToBottomRight, pHierarchy)
        Else
            PivotTable(Me).OrganizeHierarchy(PivotTableOperations.ShiftToBottomRight, pHierarchy)
        End If

    End Sub

    ''' <summary>
    ''' This is the only sender-agnostic handler whose operation depends on the hierarchy kind.
    ''' Measure hierarchies are organized differently from dimension hierarchies.
    ''' </summary>
    Private Sub OnMenuOrganizeHierarchy(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim pHierarchy As Object
        Dim RBtn As CVRibbonButton
        Dim SBtn As C1.Win.C1Ribbon.RibbonSplitButton

        If MySender Is Nothing Then Exit Sub

        pHierarchy = Nothing

        Select Case True
            Case MySender.GetType() Is GetType(CVRibbonButton)
                RBtn = CType(MySender, CVRibbonButton)
                If RBtn.Tag Is Nothing Then Exit Sub
                If RBtn.Tag.GetType() IsNot GetType(Cydalio.Connectors.Olap.Hierarchy) Then Exit Sub
                pHierarchy = RBtn.Tag
            Case MySender.GetType() Is GetType(C1.Win.C1Ribbon.RibbonSplitButton)
                SBtn = CType(MySender, C1.Win.C1Ribbon.RibbonSplitButton)
                If SBtn.Tag Is Nothing Then Exit Sub
                If SBtn.Tag.GetType() IsNot GetType(Cydalio.Connectors.Olap.Hierarchy) Then Exit Sub
                pHierarchy = SBtn.Tag
            Case Else
                Exit Sub
        End Select

        If pHierarchy Is Nothing Then Exit Sub

        If PivotTable(Me) Is Nothing Then Exit Sub

        ' For example, a Tag whose IsMeasureHierarchy is True sends OrganizeMeasures. Any other
        ' hierarchy takes the Else branch and sends Organize.
        If CType(pHierarchy, Cydalio.Connectors.Olap.Hierarchy).IsMeasureHierarchy Then
            PivotTable(Me).OrganizeHierarchy(PivotTableOperations.OrganizeMeasures, pHierarchy)
        Else
            PivotTable(Me).OrganizeHierarchy(PivotTableOperations.Organize, pHierarchy)
        End If
    End Sub

    ''' <summary>
    ''' Removes the tagged hierarchy from the pivot layout. Only an exact CVRibbonButton is
    ''' accepted, so a split button that carries a hierarchy Tag does nothing here.
    ''' </summary>
    Private Sub OnMenuRemoveHierarchy(ByVal MySender As Object, ByVal e As System.EventArgs)

        Dim RBtn As CVRibbonButton

        If MySender Is Nothing Then Exit Sub

        If MySender.GetType() IsNot GetType(CVRibbonButton) Then Exit Sub

        RBtn = CType(MySender, CVRibbonButton)

        If RBtn.Tag Is Nothing Then Exit Sub

        If RBtn.Tag.GetType() IsNot GetType(Cydalio.Connectors.Olap.Hierarchy) Then Exit Sub

        If PivotTable(Me) Is Nothing Then Exit Sub

        ' The Tag is passed as Object without a cast, matching how the other handlers pass
        ' pHierarchy.
        PivotTable(Me).OrganizeHierarchy(PivotTableOperations.Remove, RBtn.Tag)

    End Sub

    ''' <summary>
    ''' Isolates the tagged hierarchy. It uses the same guards as the remove handler and accepts
    ''' only a CVRibbonButton sender.
    ''' </summary>
    Private Sub OnMenuIsolateHierarchy(ByVal MySender As Object, ByVal e As System.EventArgs)

        Dim RBtn As CVRibbonButton

        If MySender Is Nothing Then Exit Sub

        If MySender.GetType() IsNot GetType(CVRibbonButton) Then Exit Sub

        RBtn = CType(MySender, CVRibbonButton)

        If RBtn.Tag Is Nothing Then Exit Sub

        If RBtn.Tag.GetType() IsNot GetType(Cydalio.Connectors.Olap.Hierarchy) Then Exit Sub

        If PivotTable(Me) Is Nothing Then Exit Sub

        PivotTable(Me).OrganizeHierarchy(PivotTableOperations.Isolate, RBtn.Tag)


    End Sub

    ''' <summary>
    ''' Sends AxesLayout for the tagged hierarchy. Only a RibbonToggleButton sender is accepted.
    ''' </summary>
    Private Sub OnMenuViewHierarchyMembers(ByVal MySender As Object, ByVal e As EventArgs)

        Dim TBtn As C1.Win.C1Ribbon.RibbonToggleButton

        If MySender Is Nothing Then Exit Sub

        If MySender.GetType() IsNot GetType(C1.Win.C1Ribbon.RibbonToggleButton) Then Exit Sub

        TBtn = CType(MySender, C1.Win.C1Ribbon.RibbonToggleButton)

        If TBtn.Tag Is Nothing Then Exit Sub

        If TBtn.Tag.GetType() IsNot GetType(Cydalio.Connectors.Olap.Hierarchy) Then Exit Sub

        If PivotTable(Me) Is Nothing Then Exit Sub

        If PivotTable(Me) Is Nothing Then Exit Sub

        PivotTable(Me).OrganizeHierarchy(PivotTableOperations.AxesLayout, TBtn.Tag)

    End Sub


    ''' <summary>
    ''' Sends Select for the tagged hierarchy from a RibbonToggleButton. The toggle's pressed state
    ''' is never read, so every click makes the same call whether the button turns on or off.
    ''' </summary>
    Private Sub OnMenuViewHierarchyPivot(ByVal MySender As Object, ByVal e As System.EventArgs)

        Dim TBtn As C1.Win.C1Ribbon.RibbonToggleButton

        If MySender Is Nothing Then Exit Sub

        If MySender.GetType() IsNot GetType(C1.Win.C1Ribbon.RibbonToggleButton) Then Exit Sub

        TBtn = CType(MySender, C1.Win.C1Ribbon.RibbonToggleButton)

        If TBtn.Tag Is Nothing Then Exit Sub

        If TBtn.Tag.GetType() IsNot GetType(Cydalio.Connectors.Olap.Hierarchy) Then Exit Sub

        If PivotTable(Me) Is Nothing Then Exit Sub

        PivotTable(Me).OrganizeHierarchy(PivotTableOperations.Select, TBtn.Tag)

    End Sub
End Class
