' Two ribbon click handlers on this panel form: one changes how the active pivot table shows its
' filters, the other picks its measure group. Each handler checks the sender and its Tag, does
' nothing while mvarFirstPass is set or when ActivePivot or its cube is missing, and shows a wait
' cursor and a progress message while it works. It then updates the pivot and initialises the
' related side explorer, bringing it to the front. The filter handler then resets the check and
' enabled states of the display-mode menu so they match the pivot's new mode.
Imports Cydalio.Common
Imports Cydalio.Win.OLAP
Imports Cydalio.DBServer

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents
    Implements Cydalio.Win.OLAP.IDistributionAnalysisEvents
    Implements Cydalio.Win.OLAP.IDAXTableEvents
    Implements Cydalio.Win.OLAP.IRankTrendTableEvents
    Implements IPowerPanel
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
    Implements Cydalio.Win.OLAP.ISQLTableEvents


    ''' <summary>
    ''' The button's Tag holds a FiltersDisplayModeEnum, and its integer value selects the branch
    ''' below.
    ''' </summary>
    Private Sub OnFilterDisplayMode(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim MyRibbonToggle As C1.Win.C1Ribbon.RibbonToggleButton

        Dim MyPivot As Cydalio.Win.OLAP.PivotTable = Nothing

        Dim MyCube As Cydalio.Connectors.Olap.Cube
        Dim FilterEnums As Cydalio.Connectors.Olap.FiltersDisplayModeEnum

        Select Case True
            Case MySender Is Nothing
                Return
        End Select

        MyRibbonToggle = TryCast(MySender, C1.Win.C1Ribbon.RibbonToggleButton)

        Select Case True
            Case MyRibbonToggle Is Nothing
                Return
            Case MyRibbonToggle.Tag Is Nothing
                Return
            ' The type check is exact, so a Tag stored as a plain Integer is ignored even if its
            ' value matches a mode.
            Case MyRibbonToggle.Tag.GetType IsNot GetType(Cydalio.Connectors.Olap.FiltersDisplayModeEnum)
                Return
            Case mvarFirstPass
                Return
        End Select

        MyPivot = ActivePivot

        Select Case True
            Case MyPivot Is Nothing
                Return
            Case MyPivot.Cube Is Nothing
                Return
        End Select

        Me.Cursor = Cursors.WaitCursor
        SetPanelProgress(My.Resources.ChangingFilterDisplayMode & "...", True)

        ' CInt unboxes the enum Tag so its value can be compared with the enum members.
        Select Case CInt(MyRibbonToggle.Tag)
            Case Cydalio.Connectors.Olap.FiltersDisplayModeEnum.Selected
                MyPivot.FiltersDisplayMode = Cydalio.Connectors.Olap.FiltersDisplayModeEnum.Selected

                ' If the pivot already has filter hierarchies, the first Case does nothing more
                ' and only the mode changes. Otherwise a hierarchy picker opens with nothing
                ' preselected.
                Select Case True
                    Case MyPivot.FilterHierarchies IsNot Nothing AndAlso MyPivot.FilterHierarchies.Count > 0
                    Case Else
                        Dim MyHierarchies As Cydalio.Connectors.Olap.Hierarchies = Nothing
                        MyCube = MyPivot.Cube
                        Dim mvarDialogSelectDimHier As Cydalio.Win.OLAP.Source.DialogSelectHierarchy = New Cydalio.Win.OLAP.Source.DialogSelectHierarchy(MyCube, ImageList, True)
                        Try
                            mvarDialogSelectDimHier.Icon = Me.Icon
                            mvarDialogSelectDimHier.SelectedHierarchies = Nothing
                            mvarDialogSelectDimHier.ShowDialog(Me)
                            ' Cancelling leaves MyHierarchies as Nothing, so the mode is still
                            ' Selected but FilterHierarchyNames keeps its old value.
                            If mvarDialogSelectDimHier.DialogOk Then
                                MyHierarchies = CType(mvarDialogSelectDimHier.SelectedHierarchies, Cydalio.Connectors.Olap.Hierarchies)
                            End If
                        Finally
                            If Not mvarDialogSelectDimHier Is Nothing Then mvarDialogSelectDimHier.Dispose()
                        End Try

                        If MyHierarchies IsNot Nothing Then
                            Dim MyDialogCVStrings As New Cydalio.Common.Strings.CVStrings
                            ' Only unique names are passed to the pivot. For example, choosing two
                            ' hierarchies gives a two-item name list.
                            For Each MyHier As Cydalio.Connectors.Olap.Hierarchy In MyHierarchies
                                MyDialogCVStrings.Add(MyHier.UniqueName)
                            Next
                            MyPivot.FilterHierarchyNames = MyDialogCVStrings
                        End If
                End Select

            ' This branch opens the picker preselected with the current filter hierarchies. Only a
            ' confirmed dialog switches the mode to Selected, so a cancel changes neither the mode
            ' nor the names.
            Case Cydalio.Connectors.Olap.FiltersDisplayModeEnum.SelectHierarchies
                Dim MyHierarchies As Cydalio.Connectors.Olap.Hierarchies = Nothing
                MyCube = MyPivot.Cube
                Dim mvarDialogSelectDimHier As Cydalio.Win.OLAP.Source.DialogSelectHierarchy = New Cydalio.Win.OLAP.Source.DialogSelectHierarchy(MyCube, ImageList, True)
                Try
                    mvarDialogSelectDimHier.Icon = Me.Icon
                    If MyPivot.FilterHierarchies IsNot Nothing AndAlso MyPivot.FilterHierarchies.Count > 0 Then
                        mvarDialogSelectDimHier.SelectedHierarchies = MyPivot.FilterHierarchies
                    Else
                        mvarDialogSelectDimHier.SelectedHierarchies = Nothing
                    End If
                    mvarDialogSelectDimHier.ShowDialog(Me)
                    If mvarDialogSelectDimHier.DialogOk Then
                        MyHierarchies = CType(mvarDialogSelectDimHier.SelectedHierarchies, Cydalio.Connectors.Olap.Hierarchies)
                    End If
                Finally
                    If Not mvarDialogSelectDimHier Is Nothing Then mvarDialogSelectDimHier.Dispose()
                End Try

                If MyHierarchies IsNot Nothing Then
                    Dim MyDialogCVStrings As New Cydalio.Common.Strings.CVStrings
                    For Each MyHier As Cydalio.Connectors.Olap.Hierarchy In MyHierarchies
                        MyDialogCVStrings.Add(MyHier.UniqueName)
                    Next
                    ' The mode is set before the names are assigned, in the same order as the
                    ' plain Selected branch.
                    MyPivot.FiltersDisplayMode = Cydalio.Connectors.Olap.FiltersDisplayModeEnum.Selected
                    MyPivot.FilterHierarchyNames = MyDialogCVStrings
                End If

            ' The mode becomes Selected and the existing hierarchy list is emptied in place.
            Case Cydalio.Connectors.Olap.FiltersDisplayModeEnum.ClearSelected
                MyPivot.FiltersDisplayMode = Cydalio.Connectors.Olap.FiltersDisplayModeEnum.Selected
                MyPivot.FilterHierarchies.Clear()

            ' Any other mode value is applied to the pivot unchanged.
            Case Else
                MyPivot.FiltersDisplayMode = CType(CInt(MyRibbonToggle.Tag), Cydalio.Connectors.Olap.FiltersDisplayModeEnum)
        End Select

        ' This runs after every branch, even when a dialog was cancelled. The filter explorer is
        ' shown if hidden, then rebuilt from the pivot.
        If Not FilterExplorer.Visible Then
            FilterExplorer.Visible = True
        End If
        FilterExplorer.Initialise(MyPivot)
        FilterExplorer.BringToFront()

        SetPanelProgress(My.Resources.Ready, False)
        Me.Cursor = Cursors.Default

        ' In this menu, SelectHierarchies and ClearSelected act as commands. They are never left
        ' checked, and they are enabled only while the pivot has at least one filter hierarchy.
        ' Every other button is checked only if its Tag equals the pivot's current mode. Example:
        ' after ClearSelected the mode is Selected, so the Selected button is checked and both
        ' command buttons are disabled because the count is 0. An exception here is swallowed, so
        ' the menu may stay partly updated.
        Try
            FilterEnums = MyPivot.FiltersDisplayMode
            For Each MyItem As Object In RibbonMenuFilterDisplayMode.Items
                ' Menu items must be exactly RibbonToggleButton. Separators and other item types
                ' are skipped.
                If MyItem.GetType Is GetType(C1.Win.C1Ribbon.RibbonToggleButton) Then
                    Dim Button As C1.Win.C1Ribbon.RibbonToggleButton = TryCast(MyItem, C1.Win.C1Ribbon.RibbonToggleButton)
                    Select Case True
                        Case Button Is Nothing
                        Case Button.Tag Is Nothing
                        Case Button.Tag.GetType IsNot GetType(Cydalio.Connectors.Olap.FiltersDisplayModeEnum)
                        Case Else
                            Select Case CInt(Button.Tag)
                                Case Cydalio.Connectors.Olap.FiltersDisplayModeEnum.SelectHierarchies, Cydalio.Connectors.Olap.FiltersDisplayModeEnum.ClearSelected
                                    Button.Checked = False
                                    Button.Enabled = MyPivot.FilterHierarchies IsNot Nothing AndAlso MyPivot.FilterHierarchies.Count > 0
                                Case Else
                                    Button.Checked = CInt(Button.Tag) = CInt(FilterEnums)
                            End Select
                    End Select
                End If
            Next
        Catch ex As System.Exception
        End Try
    End Sub

    ''' <summary>
    ''' The button's Tag is either a single MeasureGroup or a MeasureGroups collection. Any Tag that
    ''' is not Nothing gets past the checks below.
    ''' </summary>
    Private Sub OnMeasureGroupSelected(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim MyMeasureGroup As C1.Win.C1Ribbon.RibbonButton
        Dim MyPivot As Cydalio.Win.OLAP.PivotTable

        Select Case True
            Case MySender Is Nothing
                Exit Sub
        End Select

        MyMeasureGroup = TryCast(MySender, C1.Win.C1Ribbon.RibbonButton)

        Select Case True
            Case MyMeasureGroup Is Nothing
                Exit Sub
            Case MyMeasureGroup.Tag Is Nothing
                Exit Sub
            Case mvarFirstPass
                Exit Sub
        End Select

        MyPivot = ActivePivot

        Select Case True
            Case MyPivot Is Nothing
                Exit Sub
            Case MyPivot.Cube Is Nothing
                Exit Sub
        End Select

        Me.Cursor = Cursors.WaitCursor
        SetPanelProgress(My.Resources.SelectingMeasureGroup & "...", True)

        ' When the pivot has a MeasureGroups list, it is always cleared first. Only a single
        ' MeasureGroup Tag adds an entry back. A MeasureGroups Tag, or a Tag of any other type,
        ' leaves the list empty. If the list is Nothing, it is left alone, but the explorer below
        ' is still refreshed.
        Select Case True
            Case MyPivot.MeasureGroups IsNot Nothing
                MyPivot.MeasureGroups.Clear()
                Select Case True
                    Case MyMeasureGroup.Tag.GetType Is GetType(Cydalio.Connectors.Olap.MeasureGroups)
                    Case MyMeasureGroup.Tag.GetType Is GetType(Cydalio.Connectors.Olap.MeasureGroup)
                        MyPivot.MeasureGroups.Add(CType(MyMeasureGroup.Tag, Cydalio.Connectors.Olap.MeasureGroup))
                End Select
        End Select

        ' Both branches initialise the explorer with the pivot. The only difference is that a
        ' hidden explorer is made visible afterwards.
        Select Case True
            Case Not CubeObjectsExplorer.Visible
                CubeObjectsExplorer.IntializeDataExplorer(MyPivot, True)
                CubeObjectsExplorer.Visible = True
            Case Else
                CubeObjectsExplorer.IntializeDataExplorer(MyPivot, True)
        End Select
        CubeObjectsExplorer.BringToFront()

        ' The progress message and cursor are reset only on this normal path, not when an early
        ' Exit Sub is taken.
        SetPanelProgress(My.Resources.Ready, False)
        Me.Cursor = Cursors.Default
    End Sub

End Class
