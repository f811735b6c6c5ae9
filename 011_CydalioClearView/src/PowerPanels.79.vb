' Handles the pivot-table hierarchy commands on the ribbon. Each handler reads the Hierarchy
' stored in the Tag of the clicked ribbon item and passes it, with a matching PivotTableOperations
' value, to PivotTable.DoThisOperation. Beyond the form's PivotTable, the handlers share no state,
' and each one exits silently when the sender, its Tag or PivotTable is Nothing or of the wrong
' type. The three positioning handlers accept either a CVRibbonButton menu entry or a
' RibbonSplitButton. The isolate and remove handlers accept only CVRibbonButton, and the two view
' handlers accept only RibbonToggleButton.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports C1.Win.C1Ribbon
Imports C1.Win.C1FlexGrid
Imports Cydalio.Win.Controls
Imports C1.C1Excel
Imports C1.C1Report
Imports Cydalio.Win.SQL
Imports Cydalio.Win.Connection
Imports Cydalio.Win.OLAP
Imports Cydalio.Connectors
Imports Cydalio.Common
Imports Cydalio.Win.Controls.CSharp
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Connectors.Olap

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region " OLAP Events "

#Region " OLAP Pivot Table Menu Events "


    ''' <summary>
    ''' Requests PositionTopLeft for the Hierarchy tagged on either a split button menu entry or the
    ''' split button itself.
    ''' </summary>
    Private Sub OnMenuHierarchyPositionTopLeft(ByVal MySender As System.Object, ByVal e As System.EventArgs)

        Dim _selectedNode As Object
        Dim _senderMenuChild As CVRibbonButton
        Dim _senderMenuParent As RibbonSplitButton
        Dim _menu As Boolean

        If MySender Is Nothing Then
            Exit Sub
        End If

        _selectedNode = Nothing
        _menu = True

        ' _menu is always True here, so this compares True with the type test, and the branch runs
        ' only when the sender's runtime type is exactly CVRibbonButton. A subclass of
        ' CVRibbonButton fails both tests and reaches the final Exit Sub.
        If _menu = (MySender.GetType Is GetType(CVRibbonButton)) Then
            '' it is split button menu item
            _senderMenuChild = CType(MySender, CVRibbonButton)

            If _senderMenuChild.Tag Is Nothing Then
                Exit Sub
            End If

            ' GetType Is compares exact types, so a Tag holding a subclass of Hierarchy is
            ' rejected in the same way as an unrelated object.
            If Not (_senderMenuChild.Tag.GetType Is GetType(Hierarchy)) Then
                Exit Sub
            End If

            _selectedNode = _senderMenuChild.Tag

        ElseIf _menu = (MySender.GetType Is GetType(RibbonSplitButton)) Then
            '' it is split button
            _senderMenuParent = CType(MySender, RibbonSplitButton)

            ' When the split button itself raises the event, its own Tag must carry the Hierarchy;
            ' the Tags of its menu entries are not consulted.
            If _senderMenuParent.Tag Is Nothing Then
                Exit Sub
            End If

            If Not (_senderMenuParent.Tag.GetType Is GetType(Hierarchy)) Then
                Exit Sub
            End If

            _selectedNode = _senderMenuParent.Tag

        Else
            Exit Sub
        End If

        If _selectedNode Is Nothing Then
            Exit Sub
        End If

        If Me.PivotTable Is Nothing Then
            Exit Sub
        End If

        ' IsItemPresent reports the pivot axis on which the hierarchy currently sits. When
        ' ParserBuilder is Nothing, AndAlso skips that call, so it is never made on a null builder
        ' and the Else branch runs.
        If Me.PivotTable.ParserBuilder IsNot Nothing AndAlso Me.PivotTable.ParserBuilder.IsItemPresent(CType(_selectedNode, Hierarchy)) = Cydalio.Olap.Data.PivotAxisIndex.Rows Then
            Me.PivotTable.DoThisOperation(PivotTableOperations.PositionTopLeft, _selectedNode)
        Else
            Me.PivotTable.DoThisOperation(PivotTableOperations.PositionTopLeft, _selectedNode)
        End If

    End Sub

    ''' <summary>
    ''' Requests PositionRightBottom for the tagged Hierarchy, with the same sender and Tag checks
    ''' as the top-left handler.
    ''' </summary>
    Private Sub OnMenuHierarchyPositionBottomRight(ByVal MySender As System.Object, ByVal e As System.EventArgs)

        Dim _selectedNode As Object
        Dim _senderMenuChild As CVRibbonButton
        Dim _senderMenuParent As RibbonSplitButton
        Dim _menu As Boolean

        If MySender Is Nothing Then
            Exit Sub
        End If

        _selectedNode = Nothing
        _menu = True

        ' As in the top-left handler, this branch needs the sender's exact type to be
        ' CVRibbonButton, because _menu is fixed at True.
        If _menu = (MySender.GetType Is GetType(CVRibbonButton)) Then
            '' it is split button menu item
            _senderMenuChild = CType(MySender, CVRibbonButton)

            If _senderMenuChild.Tag Is Nothing Then
                Exit Sub
            End If

            If Not (_senderMenuChild.Tag.GetType Is GetType(Hierarchy)) Then
                Exit Sub
            End If

            _selectedNode = _senderMenuChild.Tag

        ElseIf _menu = (MySender.GetType Is GetType(RibbonSplitButton)) Then
            '' it is split button
            _senderMenuParent = CType(MySender, RibbonSplitButton)

            If _senderMenuParent.Tag Is Nothing Then
                Exit Sub
            End If

            If Not (_senderMenuParent.Tag.GetType Is GetType(Hierarchy)) Then
                Exit Sub
            End If

            _selectedNode = _senderMenuParent.Tag

        Else
            Exit Sub
        End If

        If _selectedNode Is Nothing Then
            Exit Sub
        End If

        If Me.PivotTable Is Nothing Then
            Exit Sub
        End If

        ' The axis lookup runs only when a ParserBuilder exists; with no builder the Else branch
        ' runs.
        If Me.PivotTable.ParserBuilder IsNot Nothing AndAlso Me.PivotTable.ParserBuilder.IsItemPresent(CType(_selectedNode, Hierarchy)) = Cydalio.Olap.Data.PivotAxisIndex.Rows Then
            Me.PivotTable.DoThisOperation(PivotTableOperations.PositionRightBottom, _selectedNode)
        Else
            Me.PivotTable.DoThisOperation(PivotTableOperations.PositionRightBottom, _selectedNode)
        End If

    End Sub

    ''' <summary>
    ''' Places the tagged Hierarchy according to the axis it is already on, so a single command can
    ''' send it to either end.
    ''' </summary>
    Private Sub OnMenuOrganizeHierarchy(ByVal MySender As System.Object, ByVal e As System.EventArgs)

        Dim _selectedNode As Object
        Dim _senderMenuChild As CVRibbonButton
        Dim _senderMenuParent As RibbonSplitButton
        Dim _menu As Boolean

        If MySender Is Nothing Then
            Exit Sub
        End If

        _selectedNode = Nothing
        _menu = True

        If _menu = (MySender.GetType Is GetType(CVRibbonButton)) Then
            '' it is split button menu item
            _senderMenuChild = CType(MySender, CVRibbonButton)

            If _senderMenuChild.Tag Is Nothing Then
                Exit Sub
            End If

            If Not (_senderMenuChild.Tag.GetType Is GetType(Hierarchy)) Then
                Exit Sub
            End If

            _selectedNode = _senderMenuChild.Tag

        ElseIf _menu = (MySender.GetType Is GetType(RibbonSplitButton)) Then
            '' it is split button
            _senderMenuParent = CType(MySender, RibbonSplitButton)

            If _senderMenuParent.Tag Is Nothing Then
                Exit Sub
            End If

            If Not (_senderMenuParent.Tag.GetType Is GetType(Hierarchy)) Then
                Exit Sub
            End If

            _selectedNode = _senderMenuParent.Tag

        Else
            Exit Sub
        End If

        If _selectedNode Is Nothing Then
            Exit Sub
        End If

        If Me.PivotTable Is Nothing Then
            Exit Sub
        End If

        ' A hierarchy found on the Rows axis goes to the bottom-right position. Any other
        ' IsItemPresent result, or a missing ParserBuilder, sends it to the top-left. For example,
        ' a Hierarchy on Rows yields PositionRightBottom, while the same Hierarchy with
        ' ParserBuilder Nothing yields PositionTopLeft.
        If Me.PivotTable.ParserBuilder IsNot Nothing AndAlso Me.PivotTable.ParserBuilder.IsItemPresent(CType(_selectedNode, Hierarchy)) = Cydalio.Olap.Data.PivotAxisIndex.Rows Then
            Me.PivotTable.DoThisOperation(PivotTableOperations.PositionRightBottom, _selectedNode)
        Else
            Me.PivotTable.DoThisOperation(PivotTableOperations.PositionTopLeft, _selectedNode)
        End If

    End Sub

    ''' <summary>
    ''' Asks the pivot table to isolate the tagged Hierarchy. Unlike the positioning handlers, this
    ''' accepts only a CVRibbonButton sender, so a click on a RibbonSplitButton exits without
    ''' acting.
    ''' </summary>
    Private Sub OnMenuIsolateHierarchy(ByVal MySender As System.Object, ByVal e As System.EventArgs)

        Dim _senderMenu As CVRibbonButton

        If MySender Is Nothing Then
            Exit Sub
        End If

        If Not (MySender.GetType Is GetType(CVRibbonButton)) Then
            Exit Sub
        End If

        _senderMenu = CType(MySender, CVRibbonButton)

        If _senderMenu.Tag Is Nothing Then
            Exit Sub
        End If

        ' The exact-type check means DoThisOperation below only ever receives an object whose
        ' runtime type is Hierarchy.
        If Not (_senderMenu.Tag.GetType Is GetType(Hierarchy)) Then
            Exit Sub
        End If

        If Me.PivotTable Is Nothing Then
            Exit Sub
        End If

        Me.PivotTable.DoThisOperation(PivotTableOperations.IsolateHierarchy, _senderMenu.Tag)

    End Sub

    ''' <summary>
    ''' Asks the pivot table to remove the tagged Hierarchy. It uses the same CVRibbonButton-only
    ''' checks as the isolate handler.
    ''' </summary>
    Private Sub OnMenuRemoveHierarchy(ByVal MySender As System.Object, ByVal e As System.EventArgs)

        Dim _senderMenu As CVRibbonButton

        If MySender Is Nothing Then
            Exit Sub
        End If

        If Not (MySender.GetType Is GetType(CVRibbonButton)) Then
            Exit Sub
        End If

        _senderMenu = CType(MySender, CVRibbonButton)

        If _senderMenu.Tag Is Nothing Then
            Exit Sub
        End If

        If Not (_senderMenu.Tag.GetType Is GetType(Hierarchy)) Then
            Exit Sub
        End If

        If Me.PivotTable Is Nothing Then
            Exit Sub
        End If

        ' The Tag is passed as Object; the checks above ensure its runtime type is Hierarchy
        ' before the call.
        Me.PivotTable.DoThisOperation(PivotTableOperations.RemoveHierarchy, _senderMenu.Tag)

    End Sub

    ''' <summary>
    ''' Switches the tagged Hierarchy to the pivot view. The toggle's Checked state is never read,
    ''' so every click requests this view whether the button is turning on or off.
    ''' </summary>
    Private Sub OnMenuViewHierarchyPivot(ByVal MySender As System.Object, ByVal e As System.EventArgs)

        Dim _senderMenu As RibbonToggleButton

        If MySender Is Nothing Then
            Exit Sub
        End If

        ' Only an exact RibbonToggleButton sender is accepted; CVRibbonButton and
        ' RibbonSplitButton senders exit here.
        If Not (MySender.GetType Is GetType(RibbonToggleButton)) Then
            Exit Sub
        End If

        _senderMenu = CType(MySender, RibbonToggleButton)

        If _senderMenu.Tag Is Nothing Then
            Exit Sub
        End If

        If Not (_senderMenu.Tag.GetType Is GetType(Hierarchy)) Then
            Exit Sub
        End If

        If Me.PivotTable Is Nothing Then
            Exit Sub
        End If

        Me.PivotTable.DoThisOperation(PivotTableOperations.HierarchyView_Pivot, _senderMenu.Tag)

    End Sub

    ''' <summary>
    ''' Switches the tagged Hierarchy to the members view, counterpart to the pivot-view handler. It
    ''' uses the same RibbonToggleButton-only sender check and likewise ignores the toggle state.
    ''' </summary>
    Private Sub OnMenuViewHierarchyMembers(ByVal MySender As System.Object, ByVal e As System.EventArgs)

        Dim _senderMenu As RibbonToggleButton

        If MySender Is Nothing Then
            Exit Sub
        End If

        If Not (MySender.GetType Is GetType(RibbonToggleButton)) Then
            Exit Sub
        End If

        _senderMenu = CType(MySender, RibbonToggleButton)

        If _senderMenu.Tag Is Nothing Then
            Exit Sub
        End If

        If Not (_senderMenu.Tag.GetType Is GetType(Hierarchy)) Then
            Exit Sub
        End If

        If Me.PivotTable Is Nothing Then
            Exit Sub
        End If

        If Me.PivotTable Is Nothing Then
            Exit Sub
        End If

        ' Reached only when the sender, its Hierarchy Tag and PivotTable are all present.
        Me.PivotTable.DoThisOperation(PivotTableOperations.HierarchyView_Members, _senderMenu.Tag)

    End Sub

#End Region


#End Region

End Class
