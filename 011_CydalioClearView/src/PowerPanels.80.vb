' Ribbon click handlers that send one pivot-table operation each, using the clicked button's Tag
' as the target object. Each handler checks three things in order: the sender is exactly the
' expected button type, its Tag is exactly the expected OLAP or parser type, and Me.PivotTable is
' set. If all pass, it calls PivotTable.DoThisOperation with its operation code and the Tag. Any
' failed check returns without a message, so a wrongly tagged button simply does nothing.
Imports System.Drawing.Drawing2D

Imports C1.C1Excel
Imports C1.Win.C1Input
Imports Lormetro.Core.net2
Imports Lormetro.Client.net2
Imports C1.C1Report
Imports C1.Win.C1Report
Imports System.Drawing.Printing
Imports C1.Win.C1InputPanel
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1SuperTooltip

Imports Cydalio.Common
Imports Cydalio.Common.Win.Controls
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.ClearView.DBServer
Imports Cydalio.Reporting
Imports Cydalio.Reporting.Win.Editor
Imports Cydalio.Scenarios
Imports Cydalio.OlapParser

Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.SQL

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region " OnMenuViewHierarchyVisualTotals "

    ''' <summary>
    ''' Only this handler expects a RibbonToggleButton; all the others below expect a
    ''' CVRibbonButton.
    ''' </summary>
    Private Sub OnMenuViewHierarchyVisualTotals(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim Button As C1.Win.C1Ribbon.RibbonToggleButton

        If MySender Is Nothing Then Exit Sub
        ' GetType Is compares exact runtime types, so a class derived from RibbonToggleButton
        ' fails this test and the handler exits, where TypeOf would accept it.
        If MySender.GetType Is GetType(C1.Win.C1Ribbon.RibbonToggleButton) Then
            ' Assigning an Object to a typed variable without a cast compiles only with Option
            ' Strict Off; the exact type test above guarantees the conversion succeeds.
            Button = MySender
        Else : Exit Sub
        End If

        If Button.Tag Is Nothing Then Exit Sub
        ' The Tag must be the Hierarchy itself; a Nothing Tag was already filtered out, so calling
        ' GetType here cannot fail.
        If Button.Tag.GetType IsNot GetType(Connectors.Olap.Hierarchy) Then Exit Sub
        If Me.PivotTable Is Nothing Then Exit Sub

        ' Only the hierarchy is passed; the toggle button's Checked state is never read here, so
        ' the operation must decide on its own what to do with visual totals.
        Me.PivotTable.DoThisOperation(PivotTableOperations.HierarchyView_VisualTotals, Button.Tag)

    End Sub

#End Region

#Region " OnCreateCalculatedMember "

    ''' <summary>
    ''' Creation targets a Hierarchy, while the edit and remove handlers below expect the
    ''' CalculatedMember itself in the Tag.
    ''' </summary>
    Private Sub OnCreateCalculatedMember(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim Button As CVRibbonButton

        If MySender Is Nothing Then Exit Sub
        ' Same exact-type rule as above: a subclass of CVRibbonButton is rejected.
        If MySender.GetType IsNot GetType(CVRibbonButton) Then
            Exit Sub
        Else
            Button = MySender
        End If

        If Button.Tag Is Nothing Then Exit Sub
        If Button.Tag.GetType IsNot GetType(Connectors.Olap.Hierarchy) Then Exit Sub
        If Me.PivotTable Is Nothing Then Exit Sub

        Me.PivotTable.DoThisOperation(PivotTableOperations.CalculatedMember_Create, Button.Tag)

    End Sub

#End Region

#Region " OnEditCalculatedMember "

    Private Sub OnEditCalculatedMember(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim Button As CVRibbonButton

        If MySender Is Nothing Then Exit Sub
        If MySender.GetType IsNot GetType(CVRibbonButton) Then
            Exit Sub
        Else
            Button = MySender
        End If

        If Button.Tag Is Nothing Then Exit Sub
        ' A button tagged with a Hierarchy does nothing here, so create and edit need separately
        ' tagged buttons.
        If Button.Tag.GetType IsNot GetType(Connectors.Olap.CalculatedMember) Then Exit Sub
        If Me.PivotTable Is Nothing Then Exit Sub

        ' The CalculatedMember object is passed unchanged, so the operation works on that object
        ' as stored in the Tag.
        Me.PivotTable.DoThisOperation(PivotTableOperations.CalculatedMember_Edit, Button.Tag)

    End Sub

#End Region

#Region " OnRemoveCalculatedMember "

    Private Sub OnRemoveCalculatedMember(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim Button As CVRibbonButton

        If MySender Is Nothing Then Exit Sub
        If MySender.GetType IsNot GetType(CVRibbonButton) Then
            Exit Sub
        Else
            Button = MySender
        End If

        If Button.Tag Is Nothing Then Exit Sub
        ' Removal uses the same Tag check as edit; only the operation code differs.
        If Button.Tag.GetType IsNot GetType(Connectors.Olap.CalculatedMember) Then Exit Sub
        If Me.PivotTable Is Nothing Then Exit Sub

        Me.PivotTable.DoThisOperation(PivotTableOperations.CalculatedMember_Remove, Button.Tag)

    End Sub

#End Region

#Region " OnCreateCalculatedSet "

    Private Sub OnCreateCalculatedSet(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim Button As CVRibbonButton

        If MySender Is Nothing Then Exit Sub
        If MySender.GetType IsNot GetType(CVRibbonButton) Then
            Exit Sub
        Else
            Button = MySender
        End If

        If Button.Tag Is Nothing Then Exit Sub
        ' A calculated set is created from a Hierarchy, the same way as a calculated member.
        If Button.Tag.GetType IsNot GetType(Connectors.Olap.Hierarchy) Then Exit Sub
        If Me.PivotTable Is Nothing Then Exit Sub

        Me.PivotTable.DoThisOperation(PivotTableOperations.CalculatedSet_Create, Button.Tag)

    End Sub

#End Region

#Region " OnEditCalculatedSet "

    Private Sub OnEditCalculatedSet(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim Button As CVRibbonButton

        If MySender Is Nothing Then Exit Sub
        If MySender.GetType IsNot GetType(CVRibbonButton) Then
            Exit Sub
        Else
            Button = MySender
        End If

        If Button.Tag Is Nothing Then Exit Sub
        ' Edit and remove for sets require a CalculatedSet Tag, which parallels the calculated
        ' member handlers.
        If Button.Tag.GetType IsNot GetType(Connectors.Olap.CalculatedSet) Then Exit Sub
        If Me.PivotTable Is Nothing Then Exit Sub

        Me.PivotTable.DoThisOperation(PivotTableOperations.CalculatedSet_Edit, Button.Tag)

    End Sub

#End Region

#Region " OnRemoveCalculatedSet "

    Private Sub OnRemoveCalculatedSet(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim Button As CVRibbonButton

        If MySender Is Nothing Then Exit Sub
        If MySender.GetType IsNot GetType(CVRibbonButton) Then
            Exit Sub
        Else
            Button = MySender
        End If

        If Button.Tag Is Nothing Then Exit Sub
        If Button.Tag.GetType IsNot GetType(Connectors.Olap.CalculatedSet) Then Exit Sub
        If Me.PivotTable Is Nothing Then Exit Sub

        ' The Tag type was proven by the check above, so the operation always receives a
        ' CalculatedSet.
        Me.PivotTable.DoThisOperation(PivotTableOperations.CalculatedSet_Remove, Button.Tag)

    End Sub

#End Region

#Region " OnCreateHierarchyFunction "

    Private Sub OnCreateHierarchyFunction(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim Button As CVRibbonButton

        If MySender Is Nothing Then Exit Sub
        If MySender.GetType IsNot GetType(CVRibbonButton) Then
            Exit Sub
        Else
            Button = MySender
        End If

        If Button.Tag Is Nothing Then Exit Sub
        ' Hierarchy functions are also attached to a Hierarchy Tag, as with calculated members and
        ' sets.
        If Button.Tag.GetType IsNot GetType(Connectors.Olap.Hierarchy) Then Exit Sub
        If Me.PivotTable Is Nothing Then Exit Sub

        Me.PivotTable.DoThisOperation(PivotTableOperations.HierarchyFunction_Add, Button.Tag)

    End Sub

#End Region

#Region " OnCreateRowAxisFunction "

    Private Sub OnCreateRowAxisFunction(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim Button As CVRibbonButton

        If MySender Is Nothing Then Exit Sub
        If MySender.GetType IsNot GetType(CVRibbonButton) Then
            Exit Sub
        Else
            Button = MySender
        End If

        If Button.Tag Is Nothing Then Exit Sub
        ' Axis functions take a Parser as their Tag instead of an OLAP object.
        If Button.Tag.GetType IsNot GetType(Parser) Then Exit Sub
        If Me.PivotTable Is Nothing Then Exit Sub

        ' The row and column handlers differ only in the operation code they send.
        Me.PivotTable.DoThisOperation(PivotTableOperations.RowAxisFunction_Add, Button.Tag)

    End Sub

#End Region

#Region " OnCreateColumnAxisFunction "

    Private Sub OnCreateColumnAxisFunction(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim Button As CVRibbonButton

        If MySender Is Nothing Then Exit Sub
        If MySender.GetType IsNot GetType(CVRibbonButton) Then
            Exit Sub
        Else
            Button = MySender
        End If

        If Button.Tag Is Nothing Then Exit Sub
        If Button.Tag.GetType IsNot GetType(Parser) Then Exit Sub
        If Me.PivotTable Is Nothing Then Exit Sub

        ' The same Parser Tag given to the row handler would be applied to the column axis here.
        Me.PivotTable.DoThisOperation(PivotTableOperations.ColumnAxisFunction_Add, Button.Tag)

    End Sub

#End Region

End Class
