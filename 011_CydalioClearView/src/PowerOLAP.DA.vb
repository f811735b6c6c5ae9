' Brings the ribbon's Insert Function menus into line with one pivot table. The four static
' function menus are built on demand and cleared. Then, for each calculated row or column, the
' first toggle whose tag matches its show mode is pressed. The sparkline master toggle is worked
' out from its four position toggles, and sparklines are reapplied. The eight dynamic Sums/Average
' toggles are disabled and unpressed, then enabled by the current axis and the data shape, and
' pressed from the pivot's own Show flags.
Imports C1.Win.C1Ribbon
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Solutions
Imports Cydalio.BIAnalysis.Lormetro
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.BIAnalysis
Imports Cydalio.Olap.Data
Imports Cydalio.Olap.Data.Repository
Imports Cydalio.Olap.Data.OLAPFunctions
Imports PowerPanels.Repositories
Imports PowerPanels.Repositories.AppDatabaseInterface

Partial Public Class PowerPanels
    Inherits C1RibbonForm
    Implements IPivotTableEvents
    Implements IDistributionAnalysisEvents
    Implements IDAXTableEvents
    Implements IRankTrendTableEvents
    Implements IPowerPanel
    Implements ISegmentationControlEvents
    Implements ISQLTableEvents


    ''' <summary>
    ''' Only the pivot passed in is read. Ribbon state left over from a previously shown pivot is
    ''' overwritten, except where an early exit stops the method first.
    ''' </summary>
    Private Sub InitialiseInsertFunctionMenus(ByVal MyPivotTable As PivotTable)
        Dim PivotView As PivotData
        Dim StaticItem1 As Object, StaticItem2 As Object, StaticItem3 As Object, StaticItem4 As Object
        Dim MenuItem1 As RibbonItem, ToggleButton1 As RibbonToggleButton
        Dim MenuItem2 As RibbonItem, ToggleButton2 As RibbonToggleButton
        Dim MenuItem3 As RibbonItem, ToggleButton3 As RibbonToggleButton
        Dim MenuItem4 As RibbonItem, ToggleButton4 As RibbonToggleButton
        Dim CalculationRowCol As CalculatedRowCol
        Dim Found As Boolean

        ' Build the static function menus when they are still empty
        If RMStaticFunctions1.Items.Count = 0 Then
            ' InitialiseStaticFunctionMenus is expected to fill RMStaticFunctions1. Only that
            ' menu's count is checked, so menus 2 to 4 are assumed to be filled along with it.
            InitialiseStaticFunctionMenus()
        End If

        ' If building produced no items, the method returns before touching anything. Every ribbon
        ' toggle keeps its previous state.
        If RMStaticFunctions1.Items.Count = 0 Then
            Exit Sub
        End If

        ' A missing pivot exits after the menus are built but before any reset. The toggles still
        ' show the last pivot's state.
        If MyPivotTable Is Nothing Then
            Exit Sub
        End If

        ' Release all the static functions
        For Each StaticItem1 In RMStaticFunctions1.Items
            ' Only items whose exact type is RibbonToggleButton are released. Other menu entries
            ' have no Pressed state, and the GetType Is test also skips any subclass of
            ' RibbonToggleButton.
            If StaticItem1.GetType Is GetType(RibbonToggleButton) Then
                CType(StaticItem1, RibbonToggleButton).Pressed = False
            End If
        Next

        For Each StaticItem2 In RMStaticFunctions2.Items
            If StaticItem2.GetType Is GetType(RibbonToggleButton) Then
                CType(StaticItem2, RibbonToggleButton).Pressed = False
            End If
        Next

        For Each StaticItem3 In RMStaticFunctions3.Items
            If StaticItem3.GetType Is GetType(RibbonToggleButton) Then
                CType(StaticItem3, RibbonToggleButton).Pressed = False
            End If
        Next

        For Each StaticItem4 In RMStaticFunctions4.Items
            If StaticItem4.GetType Is GetType(RibbonToggleButton) Then
                CType(StaticItem4, RibbonToggleButton).Pressed = False
            End If
        Next

        ' Several calculated rows or columns can each press their own toggle, so more than one
        ' static function can end up pressed.
        If MyPivotTable.CalculatedRowCols.Count > 0 Then

            ' Iterate through the calculated columns in Pivot 
            For Each CalculationRowCol In MyPivotTable.CalculatedRowCols

                ' Press the static function that matches the show mode
                Found = False

                ' The menus are searched in order 1, 2, 3, 4, and the first matching toggle wins.
                ' A show mode tagged in two menus is pressed only in the earlier one.
                For Each MenuItem1 In RMStaticFunctions1.Items
                    If MenuItem1.GetType Is GetType(RibbonToggleButton) Then
                        ToggleButton1 = CType(MenuItem1, RibbonToggleButton)
                        ' The Tag must be boxed as exactly PivotShowMode. CInt then unboxes the
                        ' enum to its integer value for the comparison with ShowMode. For example,
                        ' a toggle tagged with the same PivotShowMode member as the calculated
                        ' column's ShowMode is pressed, while a toggle whose Tag is a plain
                        ' Integer is never matched.
                        If ToggleButton1.Tag IsNot Nothing AndAlso ToggleButton1.Tag.GetType Is GetType(PivotShowMode) Then
                            If CInt(ToggleButton1.Tag) = CalculationRowCol.ShowMode Then
                                ToggleButton1.Pressed = True
                                Found = True
                                Exit For
                            End If
                        End If
                    End If
                Next

                ' Menu 2 is searched only when menu 1 had no match. The same nesting repeats for
                ' menus 3 and 4.
                If Not Found Then

                    For Each MenuItem2 In RMStaticFunctions2.Items
                        If MenuItem2.GetType Is GetType(RibbonToggleButton) Then
                            ToggleButton2 = CType(MenuItem2, RibbonToggleButton)
                            If ToggleButton2.Tag IsNot Nothing AndAlso ToggleButton2.Tag.GetType Is GetType(PivotShowMode) Then
                                If CInt(ToggleButton2.Tag) = CalculationRowCol.ShowMode Then
                                    ToggleButton2.Pressed = True
                                    Found = True
                                    Exit For
                                End If
                            End If
                        End If
                    Next

                    If Not Found Then

                        For Each MenuItem3 In RMStaticFunctions3.Items
                            If MenuItem3.GetType Is GetType(RibbonToggleButton) Then
                                ToggleButton3 = CType(MenuItem3, RibbonToggleButton)
                                If ToggleButton3.Tag IsNot Nothing AndAlso ToggleButton3.Tag.GetType Is GetType(PivotShowMode) Then
                                    If CInt(ToggleButton3.Tag) = CalculationRowCol.ShowMode Then
                                        ToggleButton3.Pressed = True
                                        Found = True
                                        Exit For
                                    End If
                                End If
                            End If
                        Next

                        If Not Found Then

                            ' If no toggle in menu 4 matches either, nothing is pressed for this
                            ' calculated row or column, and the loop moves on.
                            For Each MenuItem4 In RMStaticFunctions4.Items
                                If MenuItem4.GetType Is GetType(RibbonToggleButton) Then
                                    ToggleButton4 = CType(MenuItem4, RibbonToggleButton)
                                    If ToggleButton4.Tag IsNot Nothing AndAlso ToggleButton4.Tag.GetType Is GetType(PivotShowMode) Then
                                        If CInt(ToggleButton4.Tag) = CalculationRowCol.ShowMode Then
                                            ToggleButton4.Pressed = True
                                            Found = True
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
        RTBStaticFunctionsSparklines.Pressed = RTBStaticFunctionsSparklinesTop.Pressed OrElse RTBStaticFunctionsSparklinesBottom.Pressed OrElse RTBStaticFunctionsSparklinesRight.Pressed OrElse RTBStaticFunctionsSparklinesLeft.Pressed

        ' The position toggles keep their own state across calls. Sparklines are applied again
        ' every time this method runs while any position is pressed.
        If RTBStaticFunctionsSparklines.Pressed Then
            ' Only one position is applied, with priority Left, Right, Top, Bottom. If both Top
            ' and Right are pressed, only Right is passed to ApplySparklines.
            If RTBStaticFunctionsSparklinesLeft.Pressed Then
                ApplySparklines(MyPivotTable, SparklinePosition.Left)
            ElseIf RTBStaticFunctionsSparklinesRight.Pressed Then
                ApplySparklines(MyPivotTable, SparklinePosition.Right)
            ElseIf RTBStaticFunctionsSparklinesTop.Pressed Then
                ApplySparklines(MyPivotTable, SparklinePosition.Top)
            ElseIf RTBStaticFunctionsSparklinesBottom.Pressed Then
                ApplySparklines(MyPivotTable, SparklinePosition.Bottom)
            End If
        End If

        ' Reset the Dynamic Functions
        RTBDynamicFunctionsSumsTop.Pressed = False
        RTBDynamicFunctionsAverageTop.Pressed = False
        RTBDynamicFunctionsSumsBottom.Pressed = False
        RTBDynamicFunctionsAverageBottom.Pressed = False
        RTBDynamicFunctionsSumsLeft.Pressed = False
        RTBDynamicFunctionsAverageLeft.Pressed = False
        RTBDynamicFunctionsSumsRight.Pressed = False
        RTBDynamicFunctionsAverageRight.Pressed = False

        ' Everything starts disabled, so each early exit or unhandled axis below leaves all eight
        ' dynamic toggles disabled and unpressed.
        RTBDynamicFunctionsSumsTop.Enabled = False
        RTBDynamicFunctionsAverageTop.Enabled = False
        RTBDynamicFunctionsSumsBottom.Enabled = False
        RTBDynamicFunctionsAverageBottom.Enabled = False
        RTBDynamicFunctionsSumsLeft.Enabled = False
        RTBDynamicFunctionsAverageLeft.Enabled = False
        RTBDynamicFunctionsSumsRight.Enabled = False
        RTBDynamicFunctionsAverageRight.Enabled = False

        ' Without pivot data, no dynamic function can be offered.
        If MyPivotTable.PivotData Is Nothing Then
            Exit Sub
        End If

        PivotView = MyPivotTable.PivotData

        ' The toggles are considered only when there are at least two axes and axis 1 has
        ' positions. An empty column axis, for instance, keeps all eight disabled.
        If PivotView.PivotAxes.Count > 1 AndAlso PivotView.PivotAxes(1).Positions.Count > 0 Then

            ' Any CurrentAxis value other than None, Columns or Rows falls through with every
            ' toggle still disabled.
            Select Case MyPivotTable.CurrentAxis
                ' With no current axis, all eight toggles are offered without checking the
                ' position counts.
                Case PivotAxisIndex.None
                    RTBDynamicFunctionsSumsTop.Enabled = True
                    RTBDynamicFunctionsAverageTop.Enabled = True
                    RTBDynamicFunctionsSumsBottom.Enabled = True
                    RTBDynamicFunctionsAverageBottom.Enabled = True
                    RTBDynamicFunctionsSumsLeft.Enabled = True
                    RTBDynamicFunctionsAverageLeft.Enabled = True
                    RTBDynamicFunctionsSumsRight.Enabled = True
                    RTBDynamicFunctionsAverageRight.Enabled = True

                ' With the column axis current, Top and Bottom are always enabled. Left and Right
                ' are enabled only when Axes(0) has at least two positions. For example, one
                ' position leaves them off, and two turn them on.
                Case PivotAxisIndex.Columns
                    RTBDynamicFunctionsSumsTop.Enabled = True
                    RTBDynamicFunctionsAverageTop.Enabled = True
                    RTBDynamicFunctionsSumsBottom.Enabled = True
                    RTBDynamicFunctionsAverageBottom.Enabled = True
                    If PivotView.Axes(0).Positions.Count > 1 Then
                        RTBDynamicFunctionsSumsLeft.Enabled = True
                        RTBDynamicFunctionsAverageLeft.Enabled = True
                        RTBDynamicFunctionsSumsRight.Enabled = True
                        RTBDynamicFunctionsAverageRight.Enabled = True
                    End If

                ' This mirrors the Columns case. Left and Right are always enabled here, while Top
                ' and Bottom need at least two positions on Axes(1).
                Case PivotAxisIndex.Rows
                    RTBDynamicFunctionsSumsLeft.Enabled = True
                    RTBDynamicFunctionsAverageLeft.Enabled = True
                    RTBDynamicFunctionsSumsRight.Enabled = True
                    RTBDynamicFunctionsAverageRight.Enabled = True
                    If PivotView.Axes(1).Positions.Count > 1 Then
                        RTBDynamicFunctionsSumsTop.Enabled = True
                        RTBDynamicFunctionsAverageTop.Enabled = True
                        RTBDynamicFunctionsSumsBottom.Enabled = True
                        RTBDynamicFunctionsAverageBottom.Enabled = True
                    End If
            End Select

            ' Preset the Dynamic Functions
            If RTBDynamicFunctionsSumsTop.Enabled Then
                ' Each toggle takes the pivot's matching flag only if it was enabled above. A flag
                ' that is set on the pivot but whose toggle is disabled is shown as unpressed,
                ' because of the reset earlier.
                RTBDynamicFunctionsSumsTop.Pressed = MyPivotTable.ShowSumsTop
            End If
            If RTBDynamicFunctionsAverageTop.Enabled Then
                RTBDynamicFunctionsAverageTop.Pressed = MyPivotTable.ShowAverageTop
            End If
            If RTBDynamicFunctionsSumsBottom.Enabled Then
                RTBDynamicFunctionsSumsBottom.Pressed = MyPivotTable.ShowSumsBottom
            End If
            If RTBDynamicFunctionsAverageBottom.Enabled Then
                RTBDynamicFunctionsAverageBottom.Pressed = MyPivotTable.ShowAverageBottom
            End If
            If RTBDynamicFunctionsSumsLeft.Enabled Then
                RTBDynamicFunctionsSumsLeft.Pressed = MyPivotTable.ShowSumsLeft
            End If
            If RTBDynamicFunctionsAverageLeft.Enabled Then
                RTBDynamicFunctionsAverageLeft.Pressed = MyPivotTable.ShowAverageLeft
            End If
            If RTBDynamicFunctionsSumsRight.Enabled Then
                RTBDynamicFunctionsSumsRight.Pressed = MyPivotTable.ShowSumsRight
            End If
            ' This is the last of the eight pairs. The flags are only read here, never written
            ' back to the pivot.
            If RTBDynamicFunctionsAverageRight.Enabled Then
                RTBDynamicFunctionsAverageRight.Pressed = MyPivotTable.ShowAverageRight
            End If
        End If

    End Sub

End Class
