' Brings the ribbon's insert-function controls into line with the state of one pivot table. It
' loads the function menus the first time they are empty. It then clears every toggle in the four
' sums and averages menus and re-checks one toggle for each calculated row or column, matched by
' show mode. The sparklines parent checkbox is derived from its four position toggles, and
' InsertSparklines is called for the first checked position. Last, the eight dynamic sum and
' average toggles are switched off, re-enabled according to the pivot's row/column axis, and given
' the table's matching Show flags.
Imports Cydalio.Olap.Data
Imports C1.Win.C1Ribbon
Imports Cydalio.Win.OLAP

Partial Public Class PowerWindow
    Inherits C1RibbonForm
    Implements IPivotTableEvents
    Implements ISQLTableEvents
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
    Implements IStatusBar
    Implements IRankTrendTableEvents
    Implements IDistributionAnalysisEvents
    Implements IDAXTableEvents
    Implements IPivotGraph3DEvents
    Implements IPivotGraphEvents
    Implements ISmartPanel
    Implements IExplorers
    Implements Cydalio.Common.ILicense
    Implements IExecuteDocuments
    Implements ICurrentObjects
    Implements Cydalio.Common.IImageList
    Implements Cydalio.Common.ISuperToolTip
    Implements Cydalio.Common.ILocalization
    Implements Cydalio.Common.IColorSchema


    ''' <summary>
    ''' The menus are loaded before the Nothing check on MyPivotTable. A call with no table still
    ''' fills empty menus but changes no toggle state.
    ''' </summary>
    Private Sub InitialiseInsertFunctionMenus(ByVal MyPivotTable As PivotTable)
        Dim MyPivotData As PivotData

        ' Loads lazily. The repeated count check below ends the method when loading yields no
        ' items, so an empty menu leaves all other controls as they were.
        If RMFunctionsSumsColumns.Items.Count = 0 Then
            LoadInsertFunctionMenus()
        End If
        If RMFunctionsSumsColumns.Items.Count = 0 Then Exit Sub

        If MyPivotTable Is Nothing Then Exit Sub

        ' Reset
        For Each MyObject As Object In RMFunctionsSumsColumns.Items
            ' This compares the exact runtime type, so only items that are precisely
            ' RibbonToggleButton are cleared. Separators, labels and other ribbon items are passed
            ' over.
            If MyObject.GetType Is GetType(RibbonToggleButton) Then
                CType(MyObject, RibbonToggleButton).Checked = False
            End If
        Next

        For Each MyObject As Object In RMFunctionsSumsRows.Items
            If MyObject.GetType Is GetType(RibbonToggleButton) Then
                CType(MyObject, RibbonToggleButton).Checked = False
            End If
        Next

        For Each MyObject As Object In RMFunctionsAverageColumns.Items
            If MyObject.GetType Is GetType(RibbonToggleButton) Then
                CType(MyObject, RibbonToggleButton).Checked = False
            End If
        Next

        For Each MyObject As Object In RMFunctionsAverageRows.Items
            If MyObject.GetType Is GetType(RibbonToggleButton) Then
                CType(MyObject, RibbonToggleButton).Checked = False
            End If
        Next

        ' Calcs
        If MyPivotTable.CalculatedRowCols.Count > 0 Then
            ' Each calculation checks at most one toggle: the first match found. The search runs
            ' through sums-columns, sums-rows, averages-columns and averages-rows, in that order.
            ' If a calculation's ShowMode matches a tag in sums-columns, the other three menus are
            ' never searched for it. Two calculations with the same mode check the same toggle
            ' once. Buttons that no calculation matches stay unchecked from the reset above.
            For Each MyCalc As CalculatedRowCol In MyPivotTable.CalculatedRowCols
                Dim IsChecked As Boolean = False

                ' Columns
                For Each MyRibbonItem As RibbonItem In RMFunctionsSumsColumns.Items
                    If MyRibbonItem.GetType Is GetType(RibbonToggleButton) Then
                        Dim MyToggleButton As RibbonToggleButton = CType(MyRibbonItem, RibbonToggleButton)
                        ' Only tags that hold a boxed PivotShowMode take part. CInt compares the
                        ' underlying enum values, so a tag that is a plain Integer with the same
                        ' value is ignored.
                        If MyToggleButton.Tag IsNot Nothing AndAlso MyToggleButton.Tag.GetType Is GetType(PivotShowMode) Then
                            If CInt(MyToggleButton.Tag) = CInt(MyCalc.ShowMode) Then
                                MyToggleButton.Checked = True
                                IsChecked = True
                                Exit For
                            End If
                        End If
                    End If
                Next

                ' IsChecked carries across the nested searches, so a later menu is tried only when
                ' every earlier menu had no matching tag.
                If Not IsChecked Then
                    ' Rows
                    For Each MyRibbonItem As RibbonItem In RMFunctionsSumsRows.Items
                        If MyRibbonItem.GetType Is GetType(RibbonToggleButton) Then
                            Dim MyToggleButton As RibbonToggleButton = CType(MyRibbonItem, RibbonToggleButton)
                            If MyToggleButton.Tag IsNot Nothing AndAlso MyToggleButton.Tag.GetType Is GetType(PivotShowMode) Then
                                If CInt(MyToggleButton.Tag) = CInt(MyCalc.ShowMode) Then
                                    MyToggleButton.Checked = True
                                    IsChecked = True
                                    Exit For
                                End If
                            End If
                        End If
                    Next

                    If Not IsChecked Then
                        ' Averages
                        For Each MyRibbonItem As RibbonItem In RMFunctionsAverageColumns.Items
                            If MyRibbonItem.GetType Is GetType(RibbonToggleButton) Then
                                Dim MyToggleButton As RibbonToggleButton = CType(MyRibbonItem, RibbonToggleButton)
                                If MyToggleButton.Tag IsNot Nothing AndAlso MyToggleButton.Tag.GetType Is GetType(PivotShowMode) Then
                                    If CInt(MyToggleButton.Tag) = CInt(MyCalc.ShowMode) Then
                                        MyToggleButton.Checked = True
                                        IsChecked = True
                                        Exit For
                                    End If
                                End If
                            End If
                        Next

                        If Not IsChecked Then
                            For Each MyRibbonItem As RibbonItem In RMFunctionsAverageRows.Items
                                If MyRibbonItem.GetType Is GetType(RibbonToggleButton) Then
                                    Dim MyToggleButton As RibbonToggleButton = CType(MyRibbonItem, RibbonToggleButton)
                                    If MyToggleButton.Tag IsNot Nothing AndAlso MyToggleButton.Tag.GetType Is GetType(PivotShowMode) Then
                                        If CInt(MyToggleButton.Tag) = CInt(MyCalc.ShowMode) Then
                                            MyToggleButton.Checked = True
                                            IsChecked = True
                                            Exit For
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    End If
                End If
            Next
        End If

        ' Sparklines
        RCBStaticFunctionsSparklines.Checked = RTBStaticFunctionsSparklinesTop.Checked OrElse RTBStaticFunctionsSparklinesBottom.Checked OrElse _
            RTBStaticFunctionsSparklinesRight.Checked OrElse RTBStaticFunctionsSparklinesLeft.Checked

        ' The parent is checked when any of the four positions is checked. Only one position is
        ' passed on, tested in the order Left, Right, Top, Bottom. With Top and Right both
        ' checked, InsertSparklines receives Right. This step runs before the PivotData check, so
        ' it happens even for a table without data.
        If RCBStaticFunctionsSparklines.Checked Then
            If RTBStaticFunctionsSparklinesLeft.Checked Then
                InsertSparklines(MyPivotTable, SparklinePosition.Left)
            ElseIf RTBStaticFunctionsSparklinesRight.Checked Then
                InsertSparklines(MyPivotTable, SparklinePosition.Right)
            ElseIf RTBStaticFunctionsSparklinesTop.Checked Then
                InsertSparklines(MyPivotTable, SparklinePosition.Top)
            ElseIf RTBStaticFunctionsSparklinesBottom.Checked Then
                InsertSparklines(MyPivotTable, SparklinePosition.Bottom)
            End If
        End If

        ' Sums and averages
        RTBDynamicFunctionsSumsTop.Checked = False
        RTBDynamicFunctionsAverageTop.Checked = False
        ' The dynamic toggles are first unchecked and then disabled below. Any early exit that
        ' follows therefore leaves all eight off and greyed, never showing the flags of a previous
        ' table.
        RTBDynamicFunctionsSumsBottom.Checked = False
        RTBDynamicFunctionsAverageBottom.Checked = False
        RTBDynamicFunctionsSumsLeft.Checked = False
        RTBDynamicFunctionsAverageLeft.Checked = False
        RTBDynamicFunctionsSumsRight.Checked = False
        RTBDynamicFunctionsAverageRight.Checked = False

        ' Disabling every toggle first means the axis rules below only need to turn on what
        ' applies.
        RTBDynamicFunctionsSumsTop.Enabled = False
        RTBDynamicFunctionsAverageTop.Enabled = False
        RTBDynamicFunctionsSumsBottom.Enabled = False
        RTBDynamicFunctionsAverageBottom.Enabled = False
        RTBDynamicFunctionsSumsLeft.Enabled = False
        RTBDynamicFunctionsAverageLeft.Enabled = False
        RTBDynamicFunctionsSumsRight.Enabled = False
        RTBDynamicFunctionsAverageRight.Enabled = False

        ' With no PivotData, the method ends here and the dynamic toggles stay disabled and
        ' unchecked.
        If MyPivotTable.PivotData Is Nothing Then Exit Sub
        MyPivotData = MyPivotTable.PivotData

        ' Dynamic functions are offered only when there are at least two axes and the second of
        ' them holds a field. Otherwise all eight toggles remain disabled.
        If MyPivotData.PivotAxes.Count > 1 AndAlso MyPivotData.PivotAxes(1).Fields.Count > 0 Then
            ' With no focused axis, all eight positions are enabled. Focus on the row axis always
            ' enables top and bottom, and enables left and right only when Axes(0) has two or more
            ' fields. Focus on the column axis is the mirror case. Any other index enables
            ' nothing.
            Select Case MyPivotTable.RowColAxisIndex
                Case PivotAxisIndex.None
                    RTBDynamicFunctionsSumsTop.Enabled = True
                    RTBDynamicFunctionsAverageTop.Enabled = True
                    RTBDynamicFunctionsSumsBottom.Enabled = True
                    RTBDynamicFunctionsAverageBottom.Enabled = True
                    RTBDynamicFunctionsSumsLeft.Enabled = True
                    RTBDynamicFunctionsAverageLeft.Enabled = True
                    RTBDynamicFunctionsSumsRight.Enabled = True
                    RTBDynamicFunctionsAverageRight.Enabled = True
                Case PivotAxisIndex.RowAxis
                    RTBDynamicFunctionsSumsTop.Enabled = True
                    RTBDynamicFunctionsAverageTop.Enabled = True
                    RTBDynamicFunctionsSumsBottom.Enabled = True
                    RTBDynamicFunctionsAverageBottom.Enabled = True
                    ' Example: row focus with one field on Axes(0) enables only the four top and
                    ' bottom toggles. With two fields, all eight are enabled.
                    If MyPivotData.Axes(0).Fields.Count > 1 Then
                        RTBDynamicFunctionsSumsLeft.Enabled = True
                        RTBDynamicFunctionsAverageLeft.Enabled = True
                        RTBDynamicFunctionsSumsRight.Enabled = True
                        RTBDynamicFunctionsAverageRight.Enabled = True
                    End If
                Case PivotAxisIndex.ColAxis
                    RTBDynamicFunctionsSumsLeft.Enabled = True
                    RTBDynamicFunctionsAverageLeft.Enabled = True
                    RTBDynamicFunctionsSumsRight.Enabled = True
                    RTBDynamicFunctionsAverageRight.Enabled = True
                    ' Example: column focus with a single field on Axes(1) leaves top and bottom
                    ' disabled, so only the four left and right toggles are enabled.
                    If MyPivotData.Axes(1).Fields.Count > 1 Then
                        RTBDynamicFunctionsSumsTop.Enabled = True
                        RTBDynamicFunctionsAverageTop.Enabled = True
                        RTBDynamicFunctionsSumsBottom.Enabled = True
                        RTBDynamicFunctionsAverageBottom.Enabled = True
                    End If
            End Select

            ' State is copied only into enabled toggles. A disabled position keeps the unchecked
            ' state from the reset, even when the table's matching flag, such as ShowSumsTop, is
            ' True.
            If RTBDynamicFunctionsSumsTop.Enabled Then
                RTBDynamicFunctionsSumsTop.Checked = MyPivotTable.ShowSumsTop
            End If
            If RTBDynamicFunctionsAverageTop.Enabled Then
                RTBDynamicFunctionsAverageTop.Checked = MyPivotTable.ShowAverageTop
            End If
            If RTBDynamicFunctionsSumsBottom.Enabled Then
                RTBDynamicFunctionsSumsBottom.Checked = MyPivotTable.ShowSumsBottom
            End If
            If RTBDynamicFunctionsAverageBottom.Enabled Then
                RTBDynamicFunctionsAverageBottom.Checked = MyPivotTable.ShowAverageBottom
            End If
            If RTBDynamicFunctionsSumsLeft.Enabled Then
                RTBDynamicFunctionsSumsLeft.Checked = MyPivotTable.ShowSumsLeft
            End If
            If RTBDynamicFunctionsAverageLeft.Enabled Then
                RTBDynamicFunctionsAverageLeft.Checked = MyPivotTable.ShowAverageLeft
            End If
            If RTBDynamicFunctionsSumsRight.Enabled Then
                RTBDynamicFunctionsSumsRight.Checked = MyPivotTable.ShowSumsRight
            End If
            If RTBDynamicFunctionsAverageRight.Enabled Then
                ' The last of the eight copies. Each toggle reads its own flag on the pivot table,
                ' so adding a position needs a reset line, a disable line, an axis rule and a copy
                ' like this one.
                RTBDynamicFunctionsAverageRight.Checked = MyPivotTable.ShowAverageRight
            End If
        End If
    End Sub

End Class
