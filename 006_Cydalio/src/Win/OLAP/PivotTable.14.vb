' Handles mouse and drag-and-drop events for the pivot grid and offers an axis swap. DragOver
' accepts a payload only when it carries exactly one data format that names one of the supported
' OLAP types. It stores that format name in mvarDragItem and shows Copy unless
' IsDragOverHierarchyPresent reports the item as already present. DragDrop then uses that stored
' name to fetch the payload, hands it to DropItemOnPivotTable and clears the field. MouseUp routes
' right and left clicks to empty overridable hooks, choosing the pivot-table or snapshot set from
' QueryUsageMode.
#Region " Imports "
Imports System.Data.SqlClient

Imports Cydalio.Common
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Utilities

Imports Cydalio.Solutions

Imports Cydalio.Connectors.Olap
Imports Cydalio.Connectors.Olap.Utilities

Imports Cydalio.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.OlapServer
Imports Cydalio.OlapServer.Data
Imports C1.Win.C1FlexGrid
#End Region

Namespace Win.OLAP
    Partial Public MustInherit Class PivotTable
        Inherits C1.Win.C1FlexGrid.C1FlexGrid

#Region " Class Member Declarations "

#End Region


#Region " class Event functions "

        Protected Overridable Sub OnMeDragDrop(MySender As Object, EventArgs As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop
            ' The format name saved by the preceding DragOver selects which payload is pulled from
            ' the data object; it is cleared afterwards so the next drag starts without a leftover
            ' name.
            Call Me.DropItemOnPivotTable(EventArgs.Data.GetData(mvarDragItem))
            mvarDragItem = String.Empty
        End Sub

        Protected Overridable Sub OnMeDragOver(MySender As Object, EventArgs As System.Windows.Forms.DragEventArgs) Handles Me.DragOver
            Dim Types() As String
            Dim I As Integer

            ' Both the drag item and the effect are reset first, so any drag that fails the checks
            ' below ends with no drop effect.
            Types = EventArgs.Data.GetFormats()
            mvarDragItem = String.Empty
            EventArgs.Effect = DragDropEffects.None

            ' Only single-format payloads are considered, so the loop runs once and just copies
            ' that name; e.g. Types = {"Cydalio.Connectors.Olap.Level"} makes mvarDragItem equal
            ' to that full type name, which the Select then matches.
            If Types IsNot Nothing AndAlso Types.Length = 1 Then
                For I = Types.GetLowerBound(0) To Types.GetUpperBound(0)
                    mvarDragItem += Types(I)
                Next

                ' Every accepted type runs the same test: Copy is offered only when
                ' IsDragOverHierarchyPresent returns False for the payload, otherwise the drop is
                ' refused.
                Select Case mvarDragItem
                    Case GetType(Cydalio.Connectors.Olap.Hierarchy).FullName
                        If Me.IsDragOverHierarchyPresent(EventArgs.Data.GetData(mvarDragItem)) Then
                            EventArgs.Effect = DragDropEffects.None
                        Else
                            EventArgs.Effect = DragDropEffects.Copy
                        End If
                    Case GetType(Cydalio.Connectors.Olap.Level).FullName
                        If Me.IsDragOverHierarchyPresent(EventArgs.Data.GetData(mvarDragItem)) Then
                            EventArgs.Effect = DragDropEffects.None
                        Else
                            EventArgs.Effect = DragDropEffects.Copy
                        End If
                    Case GetType(Cydalio.Connectors.Olap.Member).FullName
                        If Me.IsDragOverHierarchyPresent(EventArgs.Data.GetData(mvarDragItem)) Then
                            EventArgs.Effect = DragDropEffects.None
                        Else
                            EventArgs.Effect = DragDropEffects.Copy
                        End If
                    Case GetType(Cydalio.Connectors.Olap.Measure).FullName
                        If Me.IsDragOverHierarchyPresent(EventArgs.Data.GetData(mvarDragItem)) Then
                            EventArgs.Effect = DragDropEffects.None
                        Else
                            EventArgs.Effect = DragDropEffects.Copy
                        End If
                    Case GetType(Cydalio.Olap.Data.PivotFilter).FullName
                        If Me.IsDragOverHierarchyPresent(EventArgs.Data.GetData(mvarDragItem)) Then
                            EventArgs.Effect = DragDropEffects.None
                        Else
                            EventArgs.Effect = DragDropEffects.Copy
                        End If
                    Case GetType(Cydalio.Connectors.Olap.CalculatedMember).FullName
                        If Me.IsDragOverHierarchyPresent(EventArgs.Data.GetData(mvarDragItem)) Then
                            EventArgs.Effect = DragDropEffects.None
                        Else
                            EventArgs.Effect = DragDropEffects.Copy
                        End If
                    Case GetType(Cydalio.Connectors.Olap.CalculatedSet).FullName
                        If Me.IsDragOverHierarchyPresent(EventArgs.Data.GetData(mvarDragItem)) Then
                            EventArgs.Effect = DragDropEffects.None
                        Else
                            EventArgs.Effect = DragDropEffects.Copy
                        End If
                    Case GetType(Cydalio.Connectors.Olap.NamedSet).FullName
                        If Me.IsDragOverHierarchyPresent(EventArgs.Data.GetData(mvarDragItem)) Then
                            EventArgs.Effect = DragDropEffects.None
                        Else
                            EventArgs.Effect = DragDropEffects.Copy
                        End If
                    ' An unrecognised single format gets no effect, but mvarDragItem keeps holding
                    ' that name until the next DragOver or DragDrop resets it.
                    Case Else
                        EventArgs.Effect = DragDropEffects.None
                End Select
            End If
        End Sub

        ''' <summary>
        ''' Empty but Overridable, so a derived class can give double-click behaviour by overriding
        ''' this method while the Handles wiring stays here; the same holds for the other empty
        ''' handlers below.
        ''' </summary>
        Protected Overridable Sub OnMeMouseDoubleClick(MySender As Object, EventArgs As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDoubleClick
        End Sub

        Protected Overridable Sub OnMeMouseDown(MySender As Object, EventArgs As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
            Dim MyPanel As SmartPanel

            ' The type test uses Is on the exact runtime type, so a parent whose class derives
            ' from SmartPanel does not match and gets no focus.
            If Me.Parent IsNot Nothing AndAlso Me.Parent.GetType Is GetType(SmartPanel) Then
                MyPanel = CType(Me.Parent, SmartPanel)
                Call MyPanel.Focus()
            End If
        End Sub

        Protected Overridable Sub OnMeMouseMove(MySender As Object, EventArgs As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        End Sub

        Protected Overridable Sub OnMeMouseUp(MySender As Object, EventArgs As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
            Dim MyAction As MouseButtons

            ' Pivot-table mode needs a ParserBuilder and snapshot mode needs a live snapshot
            ' connection before any hook runs; in any other mode, and for buttons other than left
            ' or right, the mouse-up is ignored.
            If Me.QueryUsageMode = Solutions.QueryUsageMode.PivotTable Then
                If Me.ParserBuilder Is Nothing Then Exit Sub

                MyAction = EventArgs.Button 'remember which button was press before the mouse button come up
                If MyAction = Windows.Forms.MouseButtons.Right Then
                    Call Me.OnGridRightMouseUp(EventArgs)
                ElseIf MyAction = Windows.Forms.MouseButtons.Left Then
                    Call Me.OnGridLeftMouseUp(EventArgs)
                End If
            ElseIf Me.QueryUsageMode = Solutions.QueryUsageMode.SnapshotAnalysis Then
                If Not Me.IsSnapshotConnected Then Exit Sub

                MyAction = EventArgs.Button
                If MyAction = Windows.Forms.MouseButtons.Right Then
                    Call Me.OnGridRightMouseUpSnapShot(EventArgs)
                ElseIf MyAction = Windows.Forms.MouseButtons.Left Then
                    Call Me.OnGridLeftMouseUpSnapShot(EventArgs)
                End If
            End If

        End Sub

        Protected Overridable Sub OnMeMouseEnterCell(MySender As Object, EventArgs As C1.Win.C1FlexGrid.RowColEventArgs) Handles Me.MouseEnterCell
        End Sub

        Protected Overridable Sub OnMeMouseLeaveCell(MySender As Object, EventArgs As C1.Win.C1FlexGrid.RowColEventArgs) Handles Me.MouseLeaveCell
        End Sub

#End Region

#Region " class Overridable functions "

        ''' <summary>
        ''' Empty hooks for derived classes: this pair serves pivot-table mode and the pair below
        ''' serves snapshot analysis, each called from OnMeMouseUp after its guard passes.
        ''' </summary>
        Protected Overridable Sub OnGridRightMouseUp(EventArgs As System.Windows.Forms.MouseEventArgs)

        End Sub

        Protected Overridable Sub OnGridLeftMouseUp(EventArgs As System.Windows.Forms.MouseEventArgs)

        End Sub

        Protected Overridable Sub OnGridRightMouseUpSnapShot(EventArgs As System.Windows.Forms.MouseEventArgs)

        End Sub

        Protected Overridable Sub OnGridLeftMouseUpSnapShot(EventArgs As System.Windows.Forms.MouseEventArgs)

        End Sub

#End Region

#Region " class function "
        ''' <summary>
        ''' Only ChangeAxis is acted on; any other operation, a missing ParserBuilder, or
        ''' IsChangesAxisEnabled being False leaves the grid unchanged, and MyObject is not read.
        ''' </summary>
        Public Overridable Sub DoThisOperation(ByVal MyOperation As PivotTableOperations, ByVal MyObject As Object)
            ' Rows and columns change places: the builder swaps its two axes and the query runs again.
            If MyOperation = PivotTableOperations.ChangeAxis AndAlso Me.ParserBuilder IsNot Nothing AndAlso Me.ParserBuilder.IsChangesAxisEnabled Then
                Me.ParserBuilder.ChangeAxis()
                ' The same builder that was just changed is passed to ExecuteQuery, so the new
                ' query reflects the swapped axes.
                Me.ExecuteQuery(Me.ParserBuilder)
            End If
        End Sub

#End Region

    End Class

End Namespace
