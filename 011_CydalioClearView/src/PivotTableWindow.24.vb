' Left out (README): the older single-table window (PowerWindow and PowerPanels replaced it): nothing that builds creates it.
Imports System.Drawing
Imports C1.Win.C1Ribbon
Imports C1.Win.C1FlexGrid
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Connection
Imports Cydalio.Win.SQL
Imports Cydalio.Win.SQL.SQLDiagram
Imports Cydalio.Common
Imports Cydalio.Solutions
Imports Cydalio.ReportingServices
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.ClearView.ChartCVI
Imports C1.Win.C1Command
Imports C1.C1Excel
Imports C1.Win.C1Report
Imports C1.C1Report
Imports C1.Win.C1Chart
Imports Cydalio.OlapServer
Imports Lormetro.Client.net2
Imports Lormetro.Client.Presentation
Imports C1.Win.C1SuperTooltip
Imports C1FlexGridPrinter
Imports C1.Win.C1Input

Partial Public Class PivotTableWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents
    Implements Cydalio.Win.OLAP.IDistributionAnalysisEvents
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
    Implements Cydalio.Common.IColorSchema
    Implements IStatusBar
    Implements ISuperToolTip
    Implements IImageList
    Implements ILocalization

#Region "'Hierarchy' Button"

#Region "'Position' SubButton"

    ''' <summary>
    ''' Handles the Top Left position command for one hierarchy. The sender may be a CVRibbonButton
    ''' or a RibbonSplitButton, and in both cases the target hierarchy travels in the sender's Tag.
    ''' The handler hands that hierarchy to the selected pivot table as a Position_TopLeft
    ''' operation. Any other sender type, an empty Tag, a Tag of another type or no selected pivot
    ''' table ends the handler without any effect.
    ''' </summary>
    Private Sub OnMenuHierarchyPositionTopLeft(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim MenuObj As CVRibbonButton
        Dim MenuSplitButtonObj As RibbonSplitButton

        ' The null check must come first because every case below calls GetType on the sender.
        If MySender Is Nothing Then
            Exit Sub
        End If
        Dim HierarchyObj As Object = Nothing

        ' Select Case True runs the first case whose test is True. The tests compare exact types,
        ' so a subclass of either button type matches neither case and HierarchyObj stays Nothing.
        Select Case True
            Case MySender.GetType Is GetType(CVRibbonButton)
                ' get the selected object
                MenuObj = MySender
                ' The Tag must be exactly a Hierarchy, because a derived type would fail the Is
                ' comparison. Otherwise HierarchyObj stays Nothing and the guard below exits.
                If MenuObj.Tag IsNot Nothing Then
                    ' convert to primary key object
                    If MenuObj.Tag.GetType Is GetType(Cydalio.Connectors.Olap.Hierarchy) Then
                        HierarchyObj = MenuObj.Tag
                    End If
                End If
            Case MySender.GetType Is GetType(RibbonSplitButton)
                ' get the selected object
                MenuSplitButtonObj = MySender
                If MenuSplitButtonObj.Tag IsNot Nothing Then
                    ' convert to primary key object
                    If MenuSplitButtonObj.Tag.GetType Is GetType(Cydalio.Connectors.Olap.Hierarchy) Then
                        HierarchyObj = MenuSplitButtonObj.Tag
                    End If
                End If
        End Select

        ' This one guard covers every failed path above: an unknown sender type, an empty Tag or a
        ' Tag of the wrong type.
        If HierarchyObj Is Nothing Then
            Exit Sub
        End If
        ' With no pivot table selected, the click is silently ignored.
        If Me.PivotTableSelectedObject IsNot Nothing Then
            ' Both branches send Position_TopLeft, so a hierarchy on columns and one on rows get
            ' the same operation. ExecuteOperation receives the hierarchy itself and can read its
            ' axis from it.
            If CType(HierarchyObj, Cydalio.Connectors.Olap.Hierarchy).IsOnColumns Then
                ' execute the operation
                Me.PivotTableSelectedObject.ExecuteOperation(Cydalio.Win.OLAP.PivotTableOperations.Position_TopLeft, HierarchyObj)
            Else
                ' execute the operation
                Me.PivotTableSelectedObject.ExecuteOperation(Cydalio.Win.OLAP.PivotTableOperations.Position_TopLeft, HierarchyObj)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Works the same way as the Top Left handler, from sender parsing to guards, but sends
    ''' Position_BottomRight for the hierarchy in the button's Tag.
    ''' </summary>
    Private Sub OnMenuHierarchyPositionBottomRight(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim MenuObj As CVRibbonButton
        Dim MenuSplitButtonObj As RibbonSplitButton

        If MySender Is Nothing Then
            Exit Sub
        End If
        Dim HierarchyObj As Object = Nothing

        ' Same exact-type dispatch as above: only a CVRibbonButton or a RibbonSplitButton, not
        ' their subclasses, can supply the hierarchy.
        Select Case True
            Case MySender.GetType Is GetType(CVRibbonButton)
                ' get the selected object
                MenuObj = MySender
                If MenuObj.Tag IsNot Nothing Then
                    ' convert to primary key object
                    If MenuObj.Tag.GetType Is GetType(Cydalio.Connectors.Olap.Hierarchy) Then
                        HierarchyObj = MenuObj.Tag
                    End If
                End If
            Case MySender.GetType Is GetType(RibbonSplitButton)
                ' get the selected object
                MenuSplitButtonObj = MySender
                If MenuSplitButtonObj.Tag IsNot Nothing Then
                    ' convert to primary key object
                    If MenuSplitButtonObj.Tag.GetType Is GetType(Cydalio.Connectors.Olap.Hierarchy) Then
                        HierarchyObj = MenuSplitButtonObj.Tag
                    End If
                End If
        End Select

        ' Reached with Nothing whenever the sender or its Tag did not qualify.
        If HierarchyObj Is Nothing Then
            Exit Sub
        End If
        If Me.PivotTableSelectedObject IsNot Nothing Then
            ' Both branches pass Position_BottomRight, so the axis test does not change which
            ' operation runs.
            If CType(HierarchyObj, Cydalio.Connectors.Olap.Hierarchy).IsOnColumns Then
                ' execute the operation
                Me.PivotTableSelectedObject.ExecuteOperation(Cydalio.Win.OLAP.PivotTableOperations.Position_BottomRight, HierarchyObj)
            Else
                ' execute the operation
                Me.PivotTableSelectedObject.ExecuteOperation(Cydalio.Win.OLAP.PivotTableOperations.Position_BottomRight, HierarchyObj)
            End If
        End If

    End Sub

#End Region

#Region "'Organize' SubButton"

    ''' <summary>
    ''' Swaps the hierarchy within its own axis. The sender handling matches the position handlers,
    ''' but here the hierarchy's IsOnColumns flag picks the operation.
    ''' </summary>
    Private Sub OnMenuOrganizeHierarchy(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim MenuObj As CVRibbonButton
        Dim MenuSplitButtonObj As RibbonSplitButton

        If MySender Is Nothing Then
            Exit Sub
        End If
        Dim HierarchyObj As Object = Nothing

        ' Both button types are accepted, so the command works from a plain button or from the
        ' split button's main part.
        Select Case True
            Case MySender.GetType Is GetType(CVRibbonButton)
                ' get the selected object
                MenuObj = MySender
                If MenuObj.Tag IsNot Nothing Then
                    ' convert to primary key object
                    If MenuObj.Tag.GetType Is GetType(Cydalio.Connectors.Olap.Hierarchy) Then
                        HierarchyObj = MenuObj.Tag
                    End If
                End If
            Case MySender.GetType Is GetType(RibbonSplitButton)
                ' get the selected object
                MenuSplitButtonObj = MySender
                If MenuSplitButtonObj.Tag IsNot Nothing Then
                    ' convert to primary key object
                    If MenuSplitButtonObj.Tag.GetType Is GetType(Cydalio.Connectors.Olap.Hierarchy) Then
                        HierarchyObj = MenuSplitButtonObj.Tag
                    End If
                End If
        End Select

        If HierarchyObj Is Nothing Then
            Exit Sub
        End If
        If Me.PivotTableSelectedObject IsNot Nothing Then
            ' The axis decides the operation. For example, a hierarchy with IsOnColumns True is
            ' sent as Swap_Columns, while one on rows (IsOnColumns False) is sent as Swap_Rows.
            ' The hierarchy object itself is passed along so the pivot table knows which one to
            ' swap.
            If CType(HierarchyObj, Cydalio.Connectors.Olap.Hierarchy).IsOnColumns Then
                ' execute the operation
                Me.PivotTableSelectedObject.ExecuteOperation(Cydalio.Win.OLAP.PivotTableOperations.Swap_Columns, HierarchyObj)
            Else
                ' execute the operation
                Me.PivotTableSelectedObject.ExecuteOperation(Cydalio.Win.OLAP.PivotTableOperations.Swap_Rows, HierarchyObj)
            End If
        End If

    End Sub

#End Region

#Region "'Remove' SubButton"

    ''' <summary>
    ''' Removes the hierarchy in the button's Tag from the selected pivot table. Unlike the position
    ''' and organize handlers, this one accepts only a CVRibbonButton sender, so a RibbonSplitButton
    ''' carrying a hierarchy is ignored. The nested Ifs end in the same no-op as the early exits
    ''' used above.
    ''' </summary>
    Private Sub OnMenuRemoveHierarchy(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim MenuObj As CVRibbonButton
        If MySender IsNot Nothing Then
            If MySender.GetType Is GetType(CVRibbonButton) Then
                ' get the selected object
                MenuObj = MySender
                If MenuObj.Tag IsNot Nothing Then
                    ' The Tag is passed on as is, uncast, once its exact type is known to be
                    ' Hierarchy.
                    If MenuObj.Tag.GetType Is GetType(Cydalio.Connectors.Olap.Hierarchy) Then
                        If Me.PivotTableSelectedObject IsNot Nothing Then
                            ' execute the operation
                            Me.PivotTableSelectedObject.ExecuteOperation(Cydalio.Win.OLAP.PivotTableOperations.Remove_Dimension, MenuObj.Tag)
                        End If
                    End If
                End If
            End If
        End If
    End Sub

#End Region

#Region "'Isolate' SubButton"

    ''' <summary>
    ''' Isolates the hierarchy in the button's Tag through the Isolate_Dimension operation. Like the
    ''' Remove handler, it accepts only a CVRibbonButton whose Tag is exactly a Hierarchy, and it
    ''' does nothing when no pivot table is selected.
    ''' </summary>
    Private Sub OnMenuIsolateHierarchy(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim MenuObj As CVRibbonButton

        If MySender IsNot Nothing Then
            If MySender.GetType Is GetType(CVRibbonButton) Then
                ' get the selected object
                MenuObj = MySender
                If MenuObj.Tag IsNot Nothing Then
                    If MenuObj.Tag.GetType Is GetType(Cydalio.Connectors.Olap.Hierarchy) Then
                        If Me.PivotTableSelectedObject IsNot Nothing Then
                            ' execute the operation
                            Me.PivotTableSelectedObject.ExecuteOperation(Cydalio.Win.OLAP.PivotTableOperations.Isolate_Dimension, MenuObj.Tag)
                        End If
                    End If
                End If
            End If
        End If

    End Sub

#End Region

#Region "'View' Hierarchy Sub Button"

    ''' <summary>
    ''' Switches member visibility for the tagged hierarchy. Only a RibbonToggleButton sender
    ''' qualifies. The button's checked state is never read, so the new state is decided entirely by
    ''' the Toggle_MemberVisibility operation, and the button and the pivot table can fall out of
    ''' step if they start out different.
    ''' </summary>
    Private Sub OnMenuViewHierarchyMembers(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim MenuObj As RibbonToggleButton
        If MySender IsNot Nothing Then
            If MySender.GetType Is GetType(RibbonToggleButton) Then
                MenuObj = MySender
                If MenuObj.Tag IsNot Nothing Then
                    If MenuObj.Tag.GetType Is GetType(Cydalio.Connectors.Olap.Hierarchy) Then
                        If Me.PivotTableSelectedObject IsNot Nothing Then
                            If Me.PivotTableSelectedObject IsNot Nothing Then
                                ' execute the operation
                                Me.PivotTableSelectedObject.ExecuteOperation(Cydalio.Win.OLAP.PivotTableOperations.Toggle_MemberVisibility, MenuObj.Tag)
                            End If
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Switches the pivot setting of the tagged hierarchy through Toggle_PivotOK. Like the other
    ''' view handlers, it needs a RibbonToggleButton sender whose Tag is exactly a Hierarchy, and it
    ''' ignores the button's checked state.
    ''' </summary>
    Private Sub OnMenuViewHierarchyPivot(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim MenuObj As RibbonToggleButton
        If MySender IsNot Nothing Then
            If MySender.GetType Is GetType(RibbonToggleButton) Then
                MenuObj = MySender
                If MenuObj.Tag IsNot Nothing Then
                    If MenuObj.Tag.GetType Is GetType(Cydalio.Connectors.Olap.Hierarchy) Then
                        If Me.PivotTableSelectedObject IsNot Nothing Then
                            ' execute the operation
                            Me.PivotTableSelectedObject.ExecuteOperation(Cydalio.Win.OLAP.PivotTableOperations.Toggle_PivotOK, MenuObj.Tag)
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Switches visual totals for the tagged hierarchy through Toggle_VisualTotals. The sender and
    ''' Tag checks are the same as in the other view handlers. Because each click toggles rather
    ''' than sets a value, one click must cause exactly one call to keep the display in step with
    ''' the button.
    ''' </summary>
    Private Sub OnMenuViewHierarchyVisualTotals(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim MenuObj As RibbonToggleButton
        If MySender IsNot Nothing Then
            If MySender.GetType Is GetType(RibbonToggleButton) Then
                MenuObj = MySender
                If MenuObj.Tag IsNot Nothing Then
                    If MenuObj.Tag.GetType Is GetType(Cydalio.Connectors.Olap.Hierarchy) Then
                        If Me.PivotTableSelectedObject IsNot Nothing Then
                            ' execute the operation
                            Me.PivotTableSelectedObject.ExecuteOperation(Cydalio.Win.OLAP.PivotTableOperations.Toggle_VisualTotals, MenuObj.Tag)
                        End If
                    End If
                End If
            End If
        End If
    End Sub

#End Region

#End Region


End Class
