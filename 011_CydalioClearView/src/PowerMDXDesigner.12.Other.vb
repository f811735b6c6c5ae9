' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerMDXDesigner.12.vb.


Partial Public Class PowerMDXDesigner

    ''' <summary>
    ''' On Pivot table options changed, change its options
    ''' </summary>
    Private Sub OnPivotOptions(ByVal MySender As Object, ByVal e As System.EventArgs)
        ' Runs for every ribbon toggle; the sender is matched by reference, and the first
        ' matching case wins.
        Dim MyCustomPivot As Cydalio.Win.OLAP.PivotTable
        Dim rowNames As List(Of Object)
        Dim colNames As List(Of Object)
        Dim MyListCol As ListViewItem
        Dim MyListRow As ListViewItem
        Dim MyColName As Object
        Dim MyRowName As Object

        ' NONE
        If MySender Is Nothing Then
            ' No sender means no menu to read, so nothing changes and no refresh happens.
            Return
        End If

        ' Get pivot table
        MyCustomPivot = Me.PivotTable
        ' Without a pivot table the handler exits before the refresh at the end.
        If MyCustomPivot Is Nothing Then
            Return
        End If

        ' Change values accordingly
        Select Case True

            Case MySender Is MenuEmptyValuesRow
                ' Each axis flag copies the button's current Pressed state, so the query
                ' always mirrors the ribbon.
                Me.Query.Rows.NonEmpty = MenuEmptyValuesRow.Pressed

            Case MySender Is MenuEmptyValuesColumn
                Me.Query.Columns.NonEmpty = MenuEmptyValuesColumn.Pressed

            Case MySender Is MenuDistinctRows
                Me.Query.Rows.Distinct = MenuDistinctRows.Pressed

            Case MySender Is MenuDistinctColumns
                Me.Query.Columns.Distinct = MenuDistinctColumns.Pressed

            Case MySender Is MenuGenerateRows
                Me.Query.Rows.Generate = MenuGenerateRows.Pressed

            Case MySender Is MenuGenerateColumns
                Me.Query.Columns.Generate = MenuGenerateColumns.Pressed

            ' This toggle flips its own Pressed state here instead of copying it into the
            ' query.
            Case MySender Is MenuShowServerFormatting
                ' Change the property value
                MenuShowServerFormatting.Pressed = Not MenuShowServerFormatting.Pressed

            ' If either list is empty, the swap is skipped, but the refresh below still runs.
            Case MySender Is MenuSwapRowsColumns
                ' Both lists must hold members
                If Me.Viewer1.Items.Count <= 0 Then
                    Exit Select
                End If
                If Me.Viewer2.Items.Count <= 0 Then
                    Exit Select
                End If

                ' Items are cloned before clearing, because a ListViewItem cannot belong to
                ' two ListViews at once.
                colNames = New List(Of Object)
                rowNames = New List(Of Object)

                ' Save list of members
                If Me.Viewer1.Items.Count > 0 Then
                    For Each MyListCol In Me.Viewer1.Items
                        colNames.Add(MyListCol.Clone())
                    Next MyListCol
                End If

                If Me.Viewer2.Items.Count > 0 Then
                    For Each MyListRow In Me.Viewer2.Items
                        rowNames.Add(MyListRow.Clone())
                    Next MyListRow
                End If

                ' Both lists are emptied before any item is re-added, so each list keeps its
                ' original item order.
                Me.Viewer1.Items.Clear()
                Me.Viewer2.Items.Clear()

                ' Swap the members
                If colNames IsNot Nothing AndAlso colNames.Count > 0 Then
                    For Each MyColName In colNames
                        Me.Viewer2.Items.Add(CType(MyColName, ListViewItem))
                    Next MyColName
                End If

                If rowNames IsNot Nothing AndAlso rowNames.Count > 0 Then
                    For Each MyRowName In rowNames
                        Me.Viewer1.Items.Add(CType(MyRowName, ListViewItem))
                    Next MyRowName
                End If

        End Select

        ' Runs after any matching or unmatched sender.
        UpdateData(True)
    End Sub

End Class
