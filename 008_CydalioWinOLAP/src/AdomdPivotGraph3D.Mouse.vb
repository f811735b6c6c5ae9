' Maps mouse positions over the 3D chart back to pivot table cells: the move handler shows a
' tooltip for the data point under the pointer, and the button-up handler reads the cell's user
' data on a left click and builds a context menu on a right click. Both handlers follow the same
' path. The chart's CoordToDataIndex gives a series and a point index, and these are looked up in
' PivotGraph3DData.Legends and DataLabels. The Index of each label found is then passed to the
' AdomdPivotTable, which supplies the tooltip text, the user data or the menu items. Without an
' AdomdPivotTable, neither handler does anything with the chart.
Imports System.ComponentModel
Imports System.Text
Imports Cydalio.Common
Imports Cydalio.Common.Graph
Imports Cydalio.OlapServer
Imports C1.Win
Imports C1.Win.C1Chart3D
Imports Cydalio.Olap.Data

Partial Public Class AdomdPivotGraph3D
    Inherits PivotGraph3D

    ''' <summary>
    ''' Each move rebuilds the tooltip from scratch. The text stays empty unless every lookup
    ''' succeeds, and an empty text hides the popup, so a tooltip from an earlier point is never
    ''' left showing over a different one.
    ''' </summary>
    Protected Overloads Overrides Sub OnPivotGrap3DMouseMove(ByVal MySender As Object, ByVal e As MouseEventArgs)
        Dim mvarRowIndex As Integer = -1
        Dim mvarColIndex As Integer = -1
        Dim mvarToolTip As String
        Dim mvarMousePoint As Point
        Dim mvarDone, mvarDataAvailable As Boolean
        Dim mvarRowLabelIndex, mvarColumnLabelIndex As Integer
        Dim mvarRowLabel, mvarColumnLabel As PivotGraphLabel
        Dim mvarAdomdPivotTable As AdomdPivotTable
        Dim mvarPivotTable As AdomdPivotTable

        ' With tooltips switched off, or no C1SuperTooltip component, the handler leaves before
        ' any hit test.
        mvarDone = Not ShowToolTips
        If mvarDone Then Exit Sub

        mvarDone = C1SuperTooltip Is Nothing
        If mvarDone Then Exit Sub

        mvarToolTip = ""
        ' With no pivot table there is no cell to describe, so any tooltip still showing is
        ' hidden.
        mvarAdomdPivotTable = AdomdPivotTable
        mvarDone = mvarAdomdPivotTable Is Nothing
        If mvarDone Then
            C1SuperTooltip.Hide(Me)
            Exit Sub
        End If

        Try
            ' Converts the pointer's client pixel position into a series index (column) and a
            ' point index (row). The test below accepts only non-negative indexes, so a pointer
            ' that is not over a data point ends here with an empty tooltip.
            CType(ChartGroups.Group0.ChartData, C1.Win.C1Chart3D.Chart3DData).CoordToDataIndex(e.X, e.Y, mvarColIndex, mvarRowIndex)
            mvarDone = mvarColIndex >= 0 AndAlso mvarRowIndex >= 0
            If mvarDone Then
                ' These are reset to -1 so the check after the Select can tell whether both labels
                ' were found.
                mvarColumnLabelIndex = -1
                mvarRowLabelIndex = -1
                mvarRowLabel = Nothing
                mvarColumnLabel = Nothing

                mvarPivotTable = mvarAdomdPivotTable
                ' Legends is indexed by chart series and DataLabels by chart point. The Count - 1
                ' >= index tests keep a hit outside either list from throwing. For example, with 3
                ' legends and a series index of 3, 2 >= 3 fails and the column label index stays
                ' -1.
                Select Case mvarPivotTable.MeasureAxis
                    Case PivotAxisIndex.None, PivotAxisIndex.Columns
                        mvarDone = PivotGraph3DData.Legends.Count > 0 AndAlso PivotGraph3DData.Legends.Count - 1 >= mvarColIndex
                        If mvarDone Then
                            mvarColumnLabelIndex = PivotGraph3DData.Legends(mvarColIndex).Index
                            mvarColumnLabel = PivotGraph3DData.Legends(mvarColIndex)
                        End If
                        mvarDone = PivotGraph3DData.DataLabels.Count > 0 AndAlso PivotGraph3DData.DataLabels.Count - 1 >= mvarRowIndex
                        If mvarDone Then
                            mvarRowLabelIndex = PivotGraph3DData.DataLabels(mvarRowIndex).Index
                            mvarRowLabel = PivotGraph3DData.DataLabels(mvarRowIndex)
                        End If
                    Case PivotAxisIndex.Rows
                        mvarDone = PivotGraph3DData.Legends.Count > 0 AndAlso PivotGraph3DData.Legends.Count - 1 >= mvarColIndex
                        If mvarDone Then
                            mvarColumnLabelIndex = PivotGraph3DData.Legends(mvarColIndex).Index
                            mvarColumnLabel = PivotGraph3DData.Legends(mvarColIndex)
                        End If
                        mvarDone = PivotGraph3DData.DataLabels.Count > 0 AndAlso PivotGraph3DData.DataLabels.Count - 1 >= mvarRowIndex
                        If mvarDone Then
                            mvarRowLabelIndex = PivotGraph3DData.DataLabels(mvarRowIndex).Index
                            mvarRowLabel = PivotGraph3DData.DataLabels(mvarRowIndex)
                        End If
                End Select

                ' Both label indexes must have been found; if either is missing, no tooltip is
                ' produced.
                mvarDone = mvarColumnLabelIndex > -1 AndAlso mvarRowLabelIndex > -1
                If mvarDone Then
                    mvarDataAvailable = mvarColumnLabel Is Nothing
                    If mvarDataAvailable Then Exit Try
                    mvarDataAvailable = mvarRowLabel Is Nothing
                    If mvarDataAvailable Then Exit Try

                    ' The tooltip is asked for only when neither label carries a Tag. For example,
                    ' a hit on series 1 and point 2 whose labels have Index 5 and 7 calls
                    ' GetToolTipForGraph(5, 7).
                    mvarDataAvailable = mvarColumnLabel.Tag Is Nothing AndAlso mvarRowLabel.Tag Is Nothing
                    If mvarDataAvailable Then
                        mvarToolTip = CStr(mvarAdomdPivotTable.GetToolTipForGraph(mvarColumnLabelIndex, mvarRowLabelIndex))
                    End If
                End If

                mvarPivotTable = Nothing
            End If
        Catch ex As Exception

        End Try

        ' An empty text hides the tooltip. This covers a miss, a tagged or missing label, an
        ' exception inside the Try, and an empty result from the table.
        mvarDataAvailable = String.IsNullOrEmpty(mvarToolTip)
        If mvarDataAvailable Then
            C1SuperTooltip.Hide(Me)
            Exit Sub
        End If

        ' MousePosition is in screen coordinates. PointToClient makes it relative to this control,
        ' which is the control passed to Show.
        mvarMousePoint = MousePosition
        mvarMousePoint = Me.PointToClient(mvarMousePoint)

        C1SuperTooltip.Show(mvarToolTip, Me, mvarMousePoint)
    End Sub
    ''' <summary>
    ''' Runs the same hit test as the move handler on button release. A left click fetches the
    ''' cell's user data. A right click rebuilds PopupMenu through the pivot table and shows it at
    ''' the click point.
    ''' </summary>
    Protected Overloads Overrides Sub OnPivotGraph3DMouseUp(ByVal MySender As Object, ByVal e As MouseEventArgs)
        Dim mvarRowIndex As Integer = -1
        Dim mvarColIndex As Integer = -1
        Dim mvarDone As Boolean
        Dim mvarRowLabelIndex As Integer
        Dim mvarColumnLabelIndex As Integer
        Dim mvarRowLabel, mvarColumnLabel As PivotGraphLabel
        Dim mvarX, mvarY As Object
        Dim mvarAdomdPivotTable As AdomdPivotTable
        Dim mvarPivotTable As AdomdPivotTable

        mvarAdomdPivotTable = AdomdPivotTable
        mvarDone = mvarAdomdPivotTable Is Nothing
        If mvarDone Then Exit Sub

        Dim mvarDifferent As Boolean
        Dim mvarMouseDownButtons As System.Windows.Forms.MouseButtons


        ' The stored mouse row and column are reset to 0 on every release, before the hit test
        ' runs.
        mvarGraph3DMouseRow = 0
        mvarGraph3DMouseColumn = 0


        Try
            ' This is the same coordinate-to-index conversion as in the move handler; a negative
            ' index ends the handler without any action.
            CType(ChartGroups.Group0.ChartData, C1.Win.C1Chart3D.Chart3DData).CoordToDataIndex(e.X, e.Y, mvarColIndex, mvarRowIndex)
            mvarDone = mvarColIndex >= 0 AndAlso mvarRowIndex >= 0
            If mvarDone Then
                mvarColumnLabelIndex = -1
                mvarRowLabelIndex = -1
                mvarRowLabel = Nothing
                mvarColumnLabel = Nothing

                mvarPivotTable = mvarAdomdPivotTable
                Select Case mvarPivotTable.MeasureAxis
                    Case PivotAxisIndex.None, PivotAxisIndex.Columns
                        mvarDone = PivotGraph3DData.Legends.Count > 0 AndAlso PivotGraph3DData.Legends.Count - 1 >= mvarColIndex
                        If mvarDone Then
                            mvarColumnLabelIndex = PivotGraph3DData.Legends(mvarColIndex).Index
                            mvarColumnLabel = PivotGraph3DData.Legends(mvarColIndex)
                        End If
                        mvarDone = PivotGraph3DData.DataLabels.Count > 0 AndAlso PivotGraph3DData.DataLabels.Count - 1 >= mvarRowIndex
                        If mvarDone Then
                            mvarRowLabelIndex = PivotGraph3DData.DataLabels(mvarRowIndex).Index
                            mvarRowLabel = PivotGraph3DData.DataLabels(mvarRowIndex)
                        End If
                    Case PivotAxisIndex.Rows
                        mvarDone = PivotGraph3DData.Legends.Count > 0 AndAlso PivotGraph3DData.Legends.Count - 1 >= mvarColIndex
                        If mvarDone Then
                            mvarColumnLabelIndex = PivotGraph3DData.Legends(mvarColIndex).Index
                            mvarColumnLabel = PivotGraph3DData.Legends(mvarColIndex)
                        End If
                        mvarDone = PivotGraph3DData.DataLabels.Count > 0 AndAlso PivotGraph3DData.DataLabels.Count - 1 >= mvarRowIndex
                        If mvarDone Then
                            mvarRowLabelIndex = PivotGraph3DData.DataLabels(mvarRowIndex).Index
                            mvarRowLabel = PivotGraph3DData.DataLabels(mvarRowIndex)
                        End If
                End Select

                mvarDone = mvarColumnLabelIndex > -1 AndAlso mvarRowLabelIndex > -1
                If mvarDone Then
                    mvarMouseDownButtons = e.Button

                    ' Only the left and right buttons are handled; any other button does nothing
                    ' even on a valid hit.
                    mvarDifferent = mvarMouseDownButtons = System.Windows.Forms.MouseButtons.Left
                    If mvarDifferent Then
                        If mvarColumnLabel Is Nothing Then Exit Try
                        If mvarRowLabel Is Nothing Then Exit Try

                        mvarDifferent = mvarColumnLabel.Tag Is Nothing AndAlso mvarRowLabel.Tag Is Nothing
                        If mvarDifferent Then
                            mvarX = mvarPivotTable.GetUserData(mvarColumnLabelIndex, mvarRowLabelIndex)
                        End If
                    Else
                        mvarDifferent = mvarMouseDownButtons = System.Windows.Forms.MouseButtons.Right
                        If mvarDifferent Then
                            ' The menu is cleared first, so items from an earlier right click
                            ' never remain. Each Exit Try below leaves the menu empty and not
                            ' shown.
                            PopupMenu.Items.Clear()

                            If mvarColumnLabel Is Nothing Then Exit Try
                            If mvarRowLabel Is Nothing Then Exit Try

                            mvarDifferent = mvarColumnLabel.Tag Is Nothing AndAlso mvarRowLabel.Tag Is Nothing
                            If mvarDifferent Then
                                mvarY = mvarPivotTable.GetUserData(mvarColumnLabelIndex, mvarRowLabelIndex)
                                If mvarY Is Nothing Then Exit Try

                                ' This is an exact runtime type comparison, so only an AdomdClient
                                ' Cell gets menu items; members or other user data leave the menu
                                ' empty.
                                If mvarY.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Cell) Then
                                    mvarPivotTable.OnShowPopupMenuForCell(mvarColumnLabelIndex, mvarRowLabelIndex, Nothing, PopupMenu, False)
                                End If
                            End If

                            ' The menu is shown only if OnShowPopupMenuForCell added at least one
                            ' item.
                            mvarDifferent = PopupMenu.Items.Count > 0
                            If mvarDifferent Then
                                ' e.X and e.Y are client coordinates, and PopupMenu.Show takes a
                                ' screen point, so the click point is converted first.
                                PopupMenu.Show(Me.PointToScreen(New Point(e.X, e.Y)))
                            End If
                        End If
                    End If
                End If

                mvarPivotTable = Nothing
            End If
        Catch ex As Exception
            ' Any exception from the hit test or the lookups ends the handler; it is kept only in
            ' this local and nothing is shown to the user.
            Dim mvarException As Exception
            mvarException = ex

        End Try
    End Sub

End Class
