' Left out (README): menus of another window designer that nothing building reaches (their caller, the other design's InitialiseRibbon in PowerWindow.113.Other, is left out too), resting on names no part holds.
Imports C1.Win.C1Ribbon
Imports Cydalio.Common.Strings
Imports Cydalio.Win.OLAP.Source

Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region " Variables "

#End Region

#Region " Methods - Event Handlers "

    ''' <summary>
    ''' Handles a filter display mode toggle. Toggles whose Value is a FiltersDisplayModeEnum set
    ''' how the active pivot table shows filters. Values 5, 6 and 7 also manage the slicer list
    ''' through a hierarchy dialog, and after every path the filter explorer and the toggle states
    ''' are refreshed.
    ''' </summary>
    Private Sub OnFilterDisplayMode(ByVal MySender As Object, ByVal e As EventArgs)
        Dim oPivotTable As Cydalio.Win.OLAP.PivotTable
        Dim oParentMenuItem As RibbonToggleButton
        Dim oHierarchies As Cydalio.Connectors.Olap.Hierarchies
        Dim oQueryStrings As Cydalio.Common.Strings.CVStrings
        Dim oHierarchy As Cydalio.Connectors.Olap.Hierarchy
        Dim oSlicers As Cydalio.Connectors.Olap.Hierarchies
        Dim oCVStrings As Cydalio.Common.Strings.CVStrings
        Dim oHierarchy1 As Cydalio.Connectors.Olap.Hierarchy
        Dim oItem As Object
        Dim oToggleButton As RibbonToggleButton
        Dim oCube As Cydalio.Connectors.Olap.Cube
        Dim oEnum As Cydalio.Connectors.Olap.FiltersDisplayModeEnum

        ' Only a RibbonToggleButton that carries a FiltersDisplayModeEnum value gets past these
        ' guards; any other sender or value returns without changing anything.
        If MySender Is Nothing Then Return

        oParentMenuItem = TryCast(MySender, RibbonToggleButton)

        If oParentMenuItem Is Nothing Then Return
        If oParentMenuItem.Value Is Nothing Then Return
        If oParentMenuItem.Value.GetType() IsNot GetType(Cydalio.Connectors.Olap.FiltersDisplayModeEnum) Then Return

        ' While mvarFirstPass is set the handler returns at once, so toggle changes made during
        ' that phase leave the pivot table untouched.
        If Me.mvarFirstPass Then Return

        oPivotTable = CType(Me.ActiveMdiChild, Cydalio.Win.OLAP.PivotTable)

        If oPivotTable Is Nothing Then Return
        If oPivotTable.Cube Is Nothing Then Return

        ' The wait cursor and progress panel set here are cleared only after the filter explorer
        ' has been refreshed.
        Me.Cursor = Cursors.WaitCursor
        Me.SetPanelProgress(CVStrings.Working & "...", True)

        ' The enum is compared as an integer: 5, 6 and 7 take their own paths, and every other
        ' value is assigned directly as the mode in Case Else.
        Select Case CInt(oParentMenuItem.Value)
            Case 5
                oPivotTable.FiltersDisplayMode = Cydalio.Connectors.Olap.FiltersDisplayModeEnum.Hierarchies

                ' The dialog opens only when the table has no slicers yet. With existing slicers,
                ' case 5 just switches the mode and keeps them.
                If Not (oPivotTable.Slicers IsNot Nothing AndAlso oPivotTable.Slicers.Count > 0) Then
                    oSlicers = Nothing

                    oCube = CType(oPivotTable.Cube, Cydalio.Connectors.Olap.Cube)

                    Using oDialog As New Cydalio.Win.OLAP.Source.DialogSelectHierarchy(oCube, Me.ImageList, True)
                        oDialog.Icon = Me.Icon
                        oDialog.SelectedHierarchies = Nothing
                        oDialog.ShowDialog(Me)

                        ' If the dialog is not confirmed, oSlicers stays Nothing, so SetSlicers is
                        ' skipped and the mode stays Hierarchies with no slicers set.
                        If oDialog.DialogOk Then
                            oSlicers = CType(oDialog.Hierarchies, Cydalio.Connectors.Olap.Hierarchies)
                        End If
                    End Using

                    If oSlicers IsNot Nothing Then
                        ' SetSlicers takes unique names rather than hierarchy objects, so
                        ' confirming two hierarchies passes a two-entry list.
                        oCVStrings = New Cydalio.Common.Strings.CVStrings
                        For Each oHierarchy1 In oSlicers
                            oCVStrings.Add(oHierarchy1.UniqueName)
                        Next
                        oPivotTable.SetSlicers(oCVStrings)
                    End If
                End If

            Case 6
                oHierarchies = Nothing

                oCube = CType(oPivotTable.Cube, Cydalio.Connectors.Olap.Cube)

                Using oDia As New Cydalio.Win.OLAP.Source.DialogSelectHierarchy(oCube, Me.ImageList, True)
                    oDia.Icon = Me.Icon

                    ' The current slicers are preselected so the dialog edits the existing set
                    ' instead of starting empty.
                    If oPivotTable.Slicers IsNot Nothing AndAlso oPivotTable.Slicers.Count > 0 Then
                        oDia.SelectedHierarchies = oPivotTable.Slicers
                    Else
                        oDia.SelectedHierarchies = Nothing
                    End If

                    oDia.ShowDialog(Me)

                    If oDia.DialogOk Then
                        oHierarchies = CType(oDia.Hierarchies, Cydalio.Connectors.Olap.Hierarchies)
                    End If
                End Using

                If oHierarchies IsNot Nothing Then
                    oQueryStrings = New Cydalio.Common.Strings.CVStrings
                    For Each oHierarchy In oHierarchies
                        oQueryStrings.Add(oHierarchy.UniqueName)
                    Next
                    ' Unlike case 5, the mode changes only when the dialog is confirmed, so
                    ' cancelling leaves both the mode and the slicers as they were.
                    oPivotTable.FiltersDisplayMode = Cydalio.Connectors.Olap.FiltersDisplayModeEnum.Hierarchies
                    oPivotTable.SetSlicers(oQueryStrings)
                End If

            Case 7
                oPivotTable.FiltersDisplayMode = Cydalio.Connectors.Olap.FiltersDisplayModeEnum.Hierarchies
                ' Empties the slicer list while keeping the Hierarchies mode.
                oPivotTable.Slicers.Clear()

            Case Else
                oPivotTable.FiltersDisplayMode = CType(CInt(oParentMenuItem.Value), Cydalio.Connectors.Olap.FiltersDisplayModeEnum)
        End Select

        ' The explorer is made visible before it is re-initialised, so a hidden explorer comes
        ' back showing the new filter layout.
        If Not Me.FilterExplorer.Visible Then
            Me.FilterExplorer.Visible = True
        End If

        Me.FilterExplorer.IntializeFilterExplorer(oPivotTable)
        Me.FilterExplorer.Refresh()

        Me.SetPanelProgress("", False)
        Me.Cursor = Cursors.Default

        Try
            ' The mode is read back from the table because cases 5 to 7 set Hierarchies rather
            ' than their own value.
            oEnum = oPivotTable.FiltersDisplayMode

            For Each oItem In Me.RibbonGroupFilterDisplayMode.Items
                If oItem.GetType() Is GetType(RibbonToggleButton) Then
                    oToggleButton = TryCast(oItem, RibbonToggleButton)

                    If oToggleButton Is Nothing Then Continue For
                    If oToggleButton.Value Is Nothing Then Continue For
                    If oToggleButton.Value.GetType() IsNot GetType(Cydalio.Connectors.Olap.FiltersDisplayModeEnum) Then Continue For

                    Select Case CInt(oToggleButton.Value)
                        ' Buttons 6 and 7 are never left pressed and act as commands. They are
                        ' enabled only while the table has at least one slicer, so after case 7
                        ' clears the list they turn disabled.
                        Case 6, 7
                            oToggleButton.Pressed = False
                            oToggleButton.Enabled = oPivotTable.Slicers IsNot Nothing AndAlso oPivotTable.Slicers.Count > 0
                        Case Else
                            ' A button is pressed only when its value equals the current mode, so
                            ' after case 7 the button whose value is Hierarchies ends up pressed.
                            oToggleButton.Pressed = (CInt(oToggleButton.Value) = oEnum)
                    End Select
                End If
            Next
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Narrows the active pivot table's measure groups to the one group carried by the clicked
    ''' button, then re-initialises and refreshes the data explorer.
    ''' </summary>
    Private Sub OnMeasureGroupSelected(ByVal MySender As Object, ByVal e As EventArgs)
        Dim oMenuItem As RibbonButton
        Dim oPivotTable As Cydalio.Win.OLAP.PivotTable

        If MySender Is Nothing Then Return

        oMenuItem = TryCast(MySender, RibbonButton)

        If oMenuItem Is Nothing Then Return
        If oMenuItem.Value Is Nothing Then Return

        ' The same first-pass guard as the filter handler, so selections made during that phase
        ' are ignored.
        If Me.mvarFirstPass Then Return

        oPivotTable = CType(Me.ActiveMdiChild, Cydalio.Win.OLAP.PivotTable)

        If oPivotTable Is Nothing Then Return
        If oPivotTable.Cube Is Nothing Then Return

        Me.Cursor = Cursors.WaitCursor
        Me.SetPanelProgress(CVStrings.Working & "...", True)

        If oPivotTable.MeasureGroups IsNot Nothing Then
            ' The list is always cleared before anything is added. A MeasureGroup value leaves
            ' exactly one entry, while a MeasureGroups value leaves the list empty.
            oPivotTable.MeasureGroups.Clear()

            If oMenuItem.Value.GetType() Is GetType(Cydalio.Connectors.Olap.MeasureGroups) Then
            ElseIf oMenuItem.Value.GetType() Is GetType(Cydalio.Connectors.Olap.MeasureGroup) Then
                oPivotTable.MeasureGroups.Add(CType(oMenuItem.Value, Cydalio.Connectors.Olap.MeasureGroup))
            End If
        End If

        ' Both branches initialise the explorer with True. When it is hidden, initialisation runs
        ' before it is shown, so it never appears with stale content.
        If Not Me.DataExplorer.Visible Then
            CType(Me.DataExplorer, CubeObjectsExplorer).IntializeDataExplorer(oPivotTable, True)
            Me.DataExplorer.Visible = True
        Else
            CType(Me.DataExplorer, CubeObjectsExplorer).IntializeDataExplorer(oPivotTable, True)
        End If

        Me.DataExplorer.Refresh()

        Me.SetPanelProgress("", False)
        Me.Cursor = Cursors.Default

    End Sub

#End Region

End Class
