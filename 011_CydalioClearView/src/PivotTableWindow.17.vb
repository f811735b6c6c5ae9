' Left out (README): the older single-table window (PowerWindow and PowerPanels replaced it): nothing that builds creates it.
Imports C1.C1Report
Imports C1.C1Excel
Imports Cydalio.Win.OLAP
Imports Cydalio.OlapDesignObjects
Imports Cydalio.Common
Imports System.Reporting.Model
Imports System.Reporting.Enums
Imports codeBase = Cydalio.CodeBase
Imports Cydalio.OlapServer
Imports Cydalio.Olap.Data
Imports Cydalio.DBServer
Imports C1.Win.C1Ribbon
Imports coreEnums = Cydalio.Common.Enums
Imports Cydalio.BIAnalysis
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Win.Controls
Imports Cydalio.Win.SQL.Enums
Imports Microsoft.Win32
Imports Cydalio.Win.Connection
Imports PivotAxis = Cydalio.Olap.Data.PivotAxis
Imports PivotData = Cydalio.Olap.Data.PivotData
Imports PivotCell = Cydalio.Olap.Data.PivotCell


Partial Public Class PivotTableWindow
    Inherits C1RibbonForm

    ''' <summary>
    ''' Brings the calculation ribbon menus and the eight sum and average toggles into line with the
    ''' given pivot table. Calculated rows and columns become checked menu entries, and the table's
    ''' subtotal flags become toggle states. The toggles are shown or hidden according to the shape
    ''' of the table's data and the axis its measures sit on.
    ''' </summary>
    Private Sub InitialiseInsertFunctionMenus(ByVal MyPivotTable As PivotTable)
        Dim MyPivotData As PivotData
        Dim obj As Object, objledg As Object, objLedgAllFields As Object
        Dim obj1 As Object
        ' The calculate-modes menu is built lazily on first use. The second count check stops the
        ' method when building it still produced no items, because everything below is matched
        ' against those items.
        If RTBToggleGridCalculateModes.Items.Count = 0 Then
            InitialiseCalculateModesMenus()
        End If
        If RTBToggleGridCalculateModes.Items.Count = 0 Then
            Return
        End If
        ' A Nothing table returns before any clearing, so every menu and toggle keeps whatever
        ' state it had from the last call.
        If MyPivotTable Is Nothing Then
            Return
        End If
        'uncheck the calculation menu items'
        For Each obj In RTBToggleGridCalculateModes.Items
            If obj.GetType() Is GetType(RibbonToggleButton) Then
                CType(obj, RibbonToggleButton).Checked = False
            End If
        Next
        For Each objledg In RTBToggleGridLedger.Items
            If objledg.GetType() Is GetType(RibbonToggleButton) Then
                CType(objledg, RibbonToggleButton).Checked = False
            End If
        Next
        For Each objLedgAllFields In RTBToggleGridLedgerAllFields.Items
            If objLedgAllFields.GetType() Is GetType(RibbonToggleButton) Then
                CType(objLedgAllFields, RibbonToggleButton).Checked = False
            End If
        Next
        For Each obj1 In RTfinAnalysisgin.Items
            If obj1.GetType() Is GetType(RibbonToggleButton) Then
                CType(obj1, RibbonToggleButton).Checked = False
            End If
        Next
        ' For each calculated row or column, the four menus are searched in a fixed order, and the
        ' first toggle whose tag matches CalcType is checked. For example, if a calculate-modes
        ' button matches, the ledger and financial analysis menus are not searched for that entry.
        ' Several entries can check several buttons, and two entries with the same CalcType simply
        ' check the same button twice.
        If MyPivotTable.CalculatedRowCol.Count > 0 Then
            For Each calcRowsCols As CalculatedRowCol In MyPivotTable.CalculatedRowCol
                Dim found As Boolean = False
                For Each rbItem As RibbonItem In RTBToggleGridCalculateModes.Items
                    If rbItem.GetType() Is GetType(RibbonToggleButton) Then
                        Dim toggleButton As RibbonToggleButton = CType(rbItem, RibbonToggleButton)
                        ' The Nothing test must come before GetType, which would otherwise throw
                        ' on an untagged button. Only tags that are PivotShowMode values are
                        ' compared, through their integer value against CalcType. Buttons tagged
                        ' with anything else never match.
                        If toggleButton.Tag IsNot Nothing AndAlso toggleButton.Tag.GetType() Is GetType(PivotShowMode) AndAlso CInt(toggleButton.Tag) = calcRowsCols.CalcType Then
                            toggleButton.Checked = True
                            found = True
                            Exit For
                        End If
                    End If
                Next
                ' Exit For only leaves the inner menu loop, so this Continue For is what moves on
                ' to the next calculated entry once a match was found.
                If found Then Continue For
                'loop through ledger menu items'
                For Each rbItem As RibbonItem In RTBToggleGridLedger.Items
                    If rbItem.GetType() Is GetType(RibbonToggleButton) Then
                        Dim toggleButton As RibbonToggleButton = CType(rbItem, RibbonToggleButton)
                        If toggleButton.Tag IsNot Nothing AndAlso toggleButton.Tag.GetType() Is GetType(PivotShowMode) AndAlso CInt(toggleButton.Tag) = calcRowsCols.CalcType Then
                            toggleButton.Checked = True
                            found = True
                            Exit For
                        End If
                    End If
                Next
                ' Reached only when neither the calculate-modes menu nor the ledger menu held a
                ' match.
                If found Then Continue For
                'check all the fields in ledger menus'
                For Each rbItem As RibbonItem In RTBToggleGridLedgerAllFields.Items
                    If rbItem.GetType() Is GetType(RibbonToggleButton) Then
                        Dim toggleButton As RibbonToggleButton = CType(rbItem, RibbonToggleButton)
                        If toggleButton.Tag IsNot Nothing AndAlso toggleButton.Tag.GetType() Is GetType(PivotShowMode) AndAlso CInt(toggleButton.Tag) = calcRowsCols.CalcType Then
                            toggleButton.Checked = True
                            found = True
                            Exit For
                        End If
                    End If
                Next
                ' The financial analysis menu is the last one searched. An entry that matches
                ' nothing in any of the four menus leaves no check.
                If found Then Continue For
                'loop through fin analys menuitems'
                For Each rbItem As RibbonItem In RTfinAnalysisgin.Items
                    If rbItem.GetType() Is GetType(RibbonToggleButton) Then
                        Dim toggleButton As RibbonToggleButton = CType(rbItem, RibbonToggleButton)
                        If toggleButton.Tag IsNot Nothing AndAlso toggleButton.Tag.GetType() Is GetType(PivotShowMode) AndAlso CInt(toggleButton.Tag) = calcRowsCols.CalcType Then
                            toggleButton.Checked = True
                            found = True
                            Exit For
                        End If
                    End If
                Next
            Next
        End If
        ' The eight toggles start unchecked and hidden. They stay that way unless the table has
        ' data with at least two axes and the second axis has at least one position.
        RTBDynamicFunctionsSumsTop.Checked = False
        RTBDynamicFunctionsAverageTop.Checked = False
        RTBDynamicFunctionsSumsBottom.Checked = False
        RTBDynamicFunctionsAverageBottom.Checked = False
        RTBDynamicFunctionsSumsLeft.Checked = False
        RTBDynamicFunctionsAverageLeft.Checked = False
        RTBDynamicFunctionsSumsRight.Checked = False
        RTBDynamicFunctionsAverageRight.Checked = False
        RTBDynamicFunctionsSumsTop.Visible = False
        RTBDynamicFunctionsAverageTop.Visible = False
        RTBDynamicFunctionsSumsBottom.Visible = False
        RTBDynamicFunctionsAverageBottom.Visible = False
        RTBDynamicFunctionsSumsLeft.Visible = False
        RTBDynamicFunctionsAverageLeft.Visible = False
        RTBDynamicFunctionsSumsRight.Visible = False
        RTBDynamicFunctionsAverageRight.Visible = False
        If MyPivotTable.Data IsNot Nothing Then
            MyPivotData = CType(MyPivotTable.Data, PivotData)
            ' Both conditions are tested before Axes(1) is indexed, so data with fewer axes, or an
            ' empty second axis, never reaches the Select.
            If MyPivotData.Axes.Count > 1 Then
                If MyPivotData.Axes(1).Positions.Count > 0 Then
                    ' Which toggles appear depends on where the measures sit. With no measures
                    ' axis, all eight are shown, and any AxisPosition value not listed here leaves
                    ' all eight hidden.
                    Select Case MyPivotTable.MeasuresAxis
                        Case AxisPosition.None
                            RTBDynamicFunctionsSumsTop.Visible = True
                            RTBDynamicFunctionsAverageTop.Visible = True
                            RTBDynamicFunctionsSumsBottom.Visible = True
                            RTBDynamicFunctionsAverageBottom.Visible = True
                            RTBDynamicFunctionsSumsLeft.Visible = True
                            RTBDynamicFunctionsAverageLeft.Visible = True
                            RTBDynamicFunctionsSumsRight.Visible = True
                            RTBDynamicFunctionsAverageRight.Visible = True
                        ' With measures on columns, top and bottom are always shown, while left
                        ' and right need more than one position on Axes(0). For example, one
                        ' position on Axes(0) gives four toggles and three positions give all
                        ' eight.
                        Case AxisPosition.Columns
                            RTBDynamicFunctionsSumsTop.Visible = True
                            RTBDynamicFunctionsAverageTop.Visible = True
                            RTBDynamicFunctionsSumsBottom.Visible = True
                            RTBDynamicFunctionsAverageBottom.Visible = True
                            If MyPivotData.Axes(0).Positions.Count > 1 Then
                                RTBDynamicFunctionsSumsLeft.Visible = True
                                RTBDynamicFunctionsAverageLeft.Visible = True
                                RTBDynamicFunctionsSumsRight.Visible = True
                                RTBDynamicFunctionsAverageRight.Visible = True
                            End If
                        ' This mirrors the Columns case. Left and right are always shown, while
                        ' top and bottom need more than one position on Axes(1).
                        Case AxisPosition.Rows
                            RTBDynamicFunctionsSumsLeft.Visible = True
                            RTBDynamicFunctionsAverageLeft.Visible = True
                            RTBDynamicFunctionsSumsRight.Visible = True
                            RTBDynamicFunctionsAverageRight.Visible = True
                            If MyPivotData.Axes(1).Positions.Count > 1 Then
                                RTBDynamicFunctionsSumsTop.Visible = True
                                RTBDynamicFunctionsAverageTop.Visible = True
                                RTBDynamicFunctionsSumsBottom.Visible = True
                                RTBDynamicFunctionsAverageBottom.Visible = True
                            End If
                    End Select
                    'check the selected subtotals/calculations'
                    If RTBDynamicFunctionsSumsTop.Visible Then
                        RTBDynamicFunctionsSumsTop.Checked = MyPivotTable.VisiblePivotSubTotalDisplayTop
                    End If
                    ' Average toggles use the table's separate average flags, so the sum and the
                    ' average for the same side can be checked independently.
                    If RTBDynamicFunctionsAverageTop.Visible Then
                        RTBDynamicFunctionsAverageTop.Checked = MyPivotTable.VisiblePivotSubAverageDisplayTop
                    End If
                    If RTBDynamicFunctionsSumsBottom.Visible Then
                        RTBDynamicFunctionsSumsBottom.Checked = MyPivotTable.VisiblePivotSubTotalDisplayBottom
                    End If
                    If RTBDynamicFunctionsAverageBottom.Visible Then
                        RTBDynamicFunctionsAverageBottom.Checked = MyPivotTable.VisiblePivotSubAverageDisplayBottom
                    End If
                    ' The left and right toggles follow the same pattern, reading the table's left
                    ' and right subtotal and average flags.
                    If RTBDynamicFunctionsSumsLeft.Visible Then
                        RTBDynamicFunctionsSumsLeft.Checked = MyPivotTable.VisiblePivotSubTotalDisplayLeft
                    End If
                    If RTBDynamicFunctionsAverageLeft.Visible Then
                        RTBDynamicFunctionsAverageLeft.Checked = MyPivotTable.VisiblePivotSubAverageDisplayLeft
                    End If
                    If RTBDynamicFunctionsSumsRight.Visible Then
                        RTBDynamicFunctionsSumsRight.Checked = MyPivotTable.VisiblePivotSubTotalDisplayRight
                    End If
                    ' The last pair mirrors the others. Once the method ends, every toggle is
                    ' either hidden and unchecked or visible and carrying the table's flag.
                    If RTBDynamicFunctionsAverageRight.Visible Then
                        RTBDynamicFunctionsAverageRight.Checked = MyPivotTable.VisiblePivotSubAverageDisplayRight
                    End If
                End If
            End If
        End If
    End Sub

End Class
