' Left out (README): the older single-table window (PowerWindow and PowerPanels replaced it): nothing that builds creates it.
Imports Cydalio.Common
Imports Cydalio.IO
Imports Cydalio.Data
Imports Cydalio.Olap.Data
Imports Cydalio.Data.Sql
Imports Cydalio.Security
Imports Cydalio.Win.Common
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Olap
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.SQL
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Input
Imports C1.Win.C1Report
Imports C1.C1Excel
Imports C1.Win
Imports C1.Win.C1Chart
Imports C1.Win.C1FlexGrid
Imports Cydalio.Controls
Imports C1FlexGridPrinter

Partial Public Class PivotTableWindow
	Inherits C1.Win.C1Ribbon.C1RibbonForm
	Implements IStatusBar, Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents, Cydalio.Win.OLAP.IDistributionAnalysisEvents, Cydalio.Win.OLAP.IPivotTableEvents, IColorSchema, ILocalization, ISuperToolTip, IImageList


	''' <summary>
	''' Turns ribbon and context-menu clicks into display settings for the active pivot table, and
	''' sets up the window's data provider. The function handler compares the sender by reference
	''' against pairs of ribbon and context buttons, picks a PivotShowMode and toggles it: clicking
	''' the mode already shown switches it back to None, and any other mode replaces it. The swap
	''' handler sends a SwapAxis operation to the active table's data provider unless FromMenu is
	''' set. The initialiser lets the first pivot table it receives supply ActiveDataProvider and
	''' attaches that provider to BindingShortcut; later tables are ignored while a provider is set.
	''' </summary>
	Private Sub OnInsertFunctionsAs(ByVal MySender As Object, ByVal e As EventArgs)

		Dim MyPivotTable As PivotTable
		' Nothing in this method assigns IsExtreme or IsFunction, so both keep the Boolean default
		' of False and each guard below depends only on the table's current ShowMode.
		Dim IsExtreme As Boolean
		Dim IsFunction As Boolean
		Dim ExecuteFunction As Boolean = True

		' ActivePivotTable must be set before this handler runs, because every branch reads
		' ShowMode from this cast result without checking for Nothing.
		MyPivotTable = CType(Me.ActivePivotTable, PivotTable)

		' Each branch accepts either the ribbon button or its context-menu twin, compared by
		' object identity with Is, so both entry points give the same result. Or evaluates both
		' comparisons, which has no side effects here.
		If MySender Is Me.RTBStaticFunctionsSumsTop Or MySender Is Me.ContextRTBStaticFunctionsSumsTop Then
			' With both flags False, this test is True unless Sum is already shown. Example: if
			' ShowMode is Average, Not (True AndAlso False) is True and Sum replaces Average; if
			' ShowMode is Sum, Not (True AndAlso True) is False and the Else branch runs.
			If Not ((Not IsFunction AndAlso Not IsExtreme) AndAlso (PivotShowMode.Sum = MyPivotTable.ShowMode)) Then
				MyPivotTable.ShowMode = PivotShowMode.Sum
			Else
				' Clicking the function that is already active turns it off by resetting the table
				' to the plain None mode.
				MyPivotTable.ShowMode = PivotShowMode.None
			End If
		ElseIf MySender Is Me.RTBStaticFunctionsAverageTop Or MySender Is Me.ContextRTBStaticFunctionsAverageTop Then
			If Not ((Not IsFunction AndAlso Not IsExtreme) AndAlso (PivotShowMode.Average = MyPivotTable.ShowMode)) Then
				MyPivotTable.ShowMode = PivotShowMode.Average
			Else
				MyPivotTable.ShowMode = PivotShowMode.None
			End If
		ElseIf MySender Is Me.RTBStaticFunctionsPercentInSeriesTop Or MySender Is Me.ContextRTBStaticFunctionsPercentInSeriesTop Then
			If Not ((Not IsFunction AndAlso Not IsExtreme) AndAlso (PivotShowMode.PercentInSeries = MyPivotTable.ShowMode)) Then
				MyPivotTable.ShowMode = PivotShowMode.PercentInSeries
			Else
				MyPivotTable.ShowMode = PivotShowMode.None
			End If
		ElseIf MySender Is Me.RTBStaticFunctionsPercentInSetTop Or MySender Is Me.ContextRTBStaticFunctionsPercentInSetTop Then
			If Not ((Not IsFunction AndAlso Not IsExtreme) AndAlso (PivotShowMode.PercentInSet = MyPivotTable.ShowMode)) Then
				MyPivotTable.ShowMode = PivotShowMode.PercentInSet
			Else
				MyPivotTable.ShowMode = PivotShowMode.None
			End If
		ElseIf MySender Is Me.RTBStaticFunctionsMaxTop Or MySender Is Me.ContextRTBStaticFunctionsMaxTop Then
			If Not ((Not IsFunction AndAlso Not IsExtreme) AndAlso (PivotShowMode.Max = MyPivotTable.ShowMode)) Then
				MyPivotTable.ShowMode = PivotShowMode.Max
			Else
				MyPivotTable.ShowMode = PivotShowMode.None
			End If
		ElseIf MySender Is Me.RTBStaticFunctionsMinTop Or MySender Is Me.ContextRTBStaticFunctionsMinTop Then
			If Not ((Not IsFunction AndAlso Not IsExtreme) AndAlso (PivotShowMode.Min = MyPivotTable.ShowMode)) Then
				MyPivotTable.ShowMode = PivotShowMode.Min
			Else
				MyPivotTable.ShowMode = PivotShowMode.None
			End If
		ElseIf MySender Is Me.RTBStaticFunctionsOccurencesTop Or MySender Is Me.ContextRTBStaticFunctionsOccurencesTop Then
			If Not ((Not IsFunction AndAlso Not IsExtreme) AndAlso (PivotShowMode.Occurences = MyPivotTable.ShowMode)) Then
				MyPivotTable.ShowMode = PivotShowMode.Occurences
			Else
				MyPivotTable.ShowMode = PivotShowMode.None
			End If
		ElseIf MySender Is Me.RTBStaticFunctionsDifferenceTop Or MySender Is Me.ContextRTBStaticFunctionsDifferenceTop Then
			If Not ((Not IsFunction AndAlso Not IsExtreme) AndAlso (PivotShowMode.Difference = MyPivotTable.ShowMode)) Then
				MyPivotTable.ShowMode = PivotShowMode.Difference
			Else
				MyPivotTable.ShowMode = PivotShowMode.None
			End If
		ElseIf MySender Is Me.RTBStaticFunctionsSTDDevTop Or MySender Is Me.ContextRTBStaticFunctionsSTDDevTop Then
			If Not ((Not IsFunction AndAlso Not IsExtreme) AndAlso (PivotShowMode.StdDev = MyPivotTable.ShowMode)) Then
				MyPivotTable.ShowMode = PivotShowMode.StdDev
			Else
				MyPivotTable.ShowMode = PivotShowMode.None
			End If
		ElseIf MySender Is Me.RTBStaticFunctionsRankTop Or MySender Is Me.ContextRTBStaticFunctionsRankTop Then
			' The Rank guard leaves out the flag term, but because both flags are False it behaves
			' like the other branches: Rank toggles between itself and None.
			If Not PivotShowMode.Rank = MyPivotTable.ShowMode Then
				MyPivotTable.ShowMode = PivotShowMode.Rank
			Else
				MyPivotTable.ShowMode = PivotShowMode.None
			End If
		ElseIf MySender Is Me.RTBDynamicFunctionsSumsTop Or MySender Is Me.ContextRTBDynamicFunctionsSumsTop Then
			' The dynamic Sums buttons map to RunningTotal rather than Sum, so a table showing Sum
			' switches to RunningTotal instead of turning off.
			If Not ((Not IsFunction AndAlso Not IsExtreme) AndAlso (PivotShowMode.RunningTotal = MyPivotTable.ShowMode)) Then
				MyPivotTable.ShowMode = PivotShowMode.RunningTotal
			Else
				MyPivotTable.ShowMode = PivotShowMode.None
			End If
		ElseIf MySender Is Me.RTBDynamicFunctionsAverageTop Or MySender Is Me.ContextRTBDynamicFunctionsAverageTop Then
			' The dynamic Average buttons map to RunningAverage, which is separate from the static
			' Average mode, so the two never toggle each other off.
			If Not ((Not IsFunction AndAlso Not IsExtreme) AndAlso (PivotShowMode.RunningAverage = MyPivotTable.ShowMode)) Then
				MyPivotTable.ShowMode = PivotShowMode.RunningAverage
			Else
				MyPivotTable.ShowMode = PivotShowMode.None
			End If
		ElseIf MySender Is Me.RTBStaticFunctionsSumsBottom Or MySender Is Me.ContextRTBStaticFunctionsSumsBottom Then
			If Not ((Not IsFunction AndAlso Not IsExtreme) AndAlso (PivotShowMode.Sum = MyPivotTable.ShowMode)) Then
				MyPivotTable.ShowMode = PivotShowMode.Sum
			Else
				MyPivotTable.ShowMode = PivotShowMode.None
			End If
		ElseIf MySender Is Me.RTBStaticFunctionsAverageBottom Or MySender Is Me.ContextRTBStaticFunctionsAverageBottom Then
			If Not ((Not IsFunction AndAlso Not IsExtreme) AndAlso (PivotShowMode.Average = MyPivotTable.ShowMode)) Then
				MyPivotTable.ShowMode = PivotShowMode.Average
			Else
				MyPivotTable.ShowMode = PivotShowMode.None
			End If
		ElseIf MySender Is Me.RTBStaticFunctionsPercentInSeriesBottom Or MySender Is Me.ContextRTBStaticFunctionsPercentInSeriesBottom Then
			If Not ((Not IsFunction AndAlso Not IsExtreme) AndAlso (PivotShowMode.PercentInSeries = MyPivotTable.ShowMode)) Then
				MyPivotTable.ShowMode = PivotShowMode.PercentInSeries
			Else
				MyPivotTable.ShowMode = PivotShowMode.None
			End If
		ElseIf MySender Is Me.RTBStaticFunctionsPercentInSetBottom Or MySender Is Me.ContextRTBStaticFunctionsPercentInSetBottom Then
			If Not ((Not IsFunction AndAlso Not IsExtreme) AndAlso (PivotShowMode.PercentInSet = MyPivotTable.ShowMode)) Then
				MyPivotTable.ShowMode = PivotShowMode.PercentInSet
			Else
				MyPivotTable.ShowMode = PivotShowMode.None
			End If
		ElseIf MySender Is Me.RTBStaticFunctionsMaxBottom Or MySender Is Me.ContextRTBStaticFunctionsMaxBottom Then
			If Not ((Not IsFunction AndAlso Not IsExtreme) AndAlso (PivotShowMode.Max = MyPivotTable.ShowMode)) Then
				MyPivotTable.ShowMode = PivotShowMode.Max
			Else
				MyPivotTable.ShowMode = PivotShowMode.None
			End If
		ElseIf MySender Is Me.RTBStaticFunctionsMinBottom Or MySender Is Me.ContextRTBStaticFunctionsMinBottom Then
			If Not ((Not IsFunction AndAlso Not IsExtreme) AndAlso (PivotShowMode.Min = MyPivotTable.ShowMode)) Then
				MyPivotTable.ShowMode = PivotShowMode.Min
			Else
				MyPivotTable.ShowMode = PivotShowMode.None
			End If
		ElseIf MySender Is Me.RTBStaticFunctionsOccurencesBottom Or MySender Is Me.ContextRTBStaticFunctionsOccurencesBottom Then
			If Not ((Not IsFunction AndAlso Not IsExtreme) AndAlso (PivotShowMode.Occurences = MyPivotTable.ShowMode)) Then
				MyPivotTable.ShowMode = PivotShowMode.Occurences
			Else
				MyPivotTable.ShowMode = PivotShowMode.None
			End If
		ElseIf MySender Is Me.RTBStaticFunctionsDifferenceBottom Or MySender Is Me.ContextRTBStaticFunctionsDifferenceBottom Then
			If Not ((Not IsFunction AndAlso Not IsExtreme) AndAlso (PivotShowMode.Difference = MyPivotTable.ShowMode)) Then
				MyPivotTable.ShowMode = PivotShowMode.Difference
			Else
				MyPivotTable.ShowMode = PivotShowMode.None
			End If
		ElseIf MySender Is Me.RTBStaticFunctionsSTDDevBottom Or MySender Is Me.ContextRTBStaticFunctionsSTDDevBottom Then
			If Not ((Not IsFunction AndAlso Not IsExtreme) AndAlso (PivotShowMode.StdDev = MyPivotTable.ShowMode)) Then
				MyPivotTable.ShowMode = PivotShowMode.StdDev
			Else
				MyPivotTable.ShowMode = PivotShowMode.None
			End If
		ElseIf MySender Is Me.RTBStaticFunctionsRankBottom Or MySender Is Me.ContextRTBStaticFunctionsRankBottom Then
			If Not PivotShowMode.Rank = MyPivotTable.ShowMode Then
				MyPivotTable.ShowMode = PivotShowMode.Rank
			Else
				MyPivotTable.ShowMode = PivotShowMode.None
			End If
		ElseIf MySender Is Me.RTBDynamicFunctionsSumsBottom Or MySender Is Me.ContextRTBDynamicFunctionsSumsBottom Then
			If Not ((Not IsFunction AndAlso Not IsExtreme) AndAlso (PivotShowMode.RunningTotal = MyPivotTable.ShowMode)) Then
				MyPivotTable.ShowMode = PivotShowMode.RunningTotal
			Else
				MyPivotTable.ShowMode = PivotShowMode.None
			End If
		ElseIf MySender Is Me.RTBDynamicFunctionsAverageBottom Or MySender Is Me.ContextRTBDynamicFunctionsAverageBottom Then
			If Not ((Not IsFunction AndAlso Not IsExtreme) AndAlso (PivotShowMode.RunningAverage = MyPivotTable.ShowMode)) Then
				MyPivotTable.ShowMode = PivotShowMode.RunningAverage
			Else
				MyPivotTable.ShowMode = PivotShowMode.None
			End If
		ElseIf MySender Is Me.RTBStaticFunctionsSumsLeft Or MySender Is Me.ContextRTBStaticFunctionsSumsLeft Then
			If Not ((Not IsFunction AndAlso Not IsExtreme) AndAlso (PivotShowMode.Sum = MyPivotTable.ShowMode)) Then
				MyPivotTable.ShowMode = PivotShowMode.Sum
			Else
				MyPivotTable.ShowMode = PivotShowMode.None
			End If
		ElseIf MySender Is Me.RTBStaticFunctionsAverageLeft Or MySender Is Me.ContextRTBStaticFunctionsAverageLeft Then
			If Not ((Not IsFunction AndAlso Not IsExtreme) AndAlso (PivotShowMode.Average = MyPivotTable.ShowMode)) Then
				MyPivotTable.ShowMode = PivotShowMode.Average
			Else
				MyPivotTable.ShowMode = PivotShowMode.None
			End If
		ElseIf MySender Is Me.RTBStaticFunctionsPercentInSeriesLeft Or MySender Is Me.ContextRTBStaticFunctionsPercentInSeriesLeft Then
			If Not ((Not IsFunction AndAlso Not IsExtreme) AndAlso (PivotShowMode.PercentInSeries = MyPivotTable.ShowMode)) Then
				MyPivotTable.ShowMode = PivotShowMode.PercentInSeries
			Else
				MyPivotTable.ShowMode = PivotShowMode.None
			End If
		ElseIf MySender Is Me.RTBStaticFunctionsPercentInSetLeft Or MySender Is Me.ContextRTBStaticFunctionsPercentInSetLeft Then
			If Not ((Not IsFunction AndAlso Not IsExtreme) AndAlso (PivotShowMode.PercentInSet = MyPivotTable.ShowMode)) Then
				MyPivotTable.ShowMode = PivotShowMode.PercentInSet
			Else
				MyPivotTable.ShowMode = PivotShowMode.None
			End If
		ElseIf MySender Is Me.RTBStaticFunctionsMaxLeft Or MySender Is Me.ContextRTBStaticFunctionsMaxLeft Then
			If Not ((Not IsFunction AndAlso Not IsExtreme) AndAlso (PivotShowMode.Max = MyPivotTable.ShowMode)) Then
				MyPivotTable.ShowMode = PivotShowMode.Max
			Else
				MyPivotTable.ShowMode = PivotShowMode.None
			End If
		ElseIf MySender Is Me.RTBStaticFunctionsMinLeft Or MySender Is Me.ContextRTBStaticFunctionsMinLeft Then
			If Not ((Not IsFunction AndAlso Not IsExtreme) AndAlso (PivotShowMode.Min = MyPivotTable.ShowMode)) Then
				MyPivotTable.ShowMode = PivotShowMode.Min
			Else
				MyPivotTable.ShowMode = PivotShowMode.None
			End If
		ElseIf MySender Is Me.RTBStaticFunctionsOccurencesLeft Or MySender Is Me.ContextRTBStaticFunctionsOccurencesLeft Then
			If Not ((Not IsFunction AndAlso Not IsExtreme) AndAlso (PivotShowMode.Occurences = MyPivotTable.ShowMode)) Then
				MyPivotTable.ShowMode = PivotShowMode.Occurences
			Else
				MyPivotTable.ShowMode = PivotShowMode.None
			End If
		ElseIf MySender Is Me.RTBStaticFunctionsDifferenceLeft Or MySender Is Me.ContextRTBStaticFunctionsDifferenceLeft Then
			If Not ((Not IsFunction AndAlso Not IsExtreme) AndAlso (PivotShowMode.Difference = MyPivotTable.ShowMode)) Then
				MyPivotTable.ShowMode = PivotShowMode.Difference
			Else
				MyPivotTable.ShowMode = PivotShowMode.None
			End If
		ElseIf MySender Is Me.RTBStaticFunctionsSTDDevLeft Or MySender Is Me.ContextRTBStaticFunctionsSTDDevLeft Then
			If Not ((Not IsFunction AndAlso Not IsExtreme) AndAlso (PivotShowMode.StdDev = MyPivotTable.ShowMode)) Then
				MyPivotTable.ShowMode = PivotShowMode.StdDev
			Else
				MyPivotTable.ShowMode = PivotShowMode.None
			End If
		ElseIf MySender Is Me.RTBStaticFunctionsRankLeft Or MySender Is Me.ContextRTBStaticFunctionsRankLeft Then
			If Not PivotShowMode.Rank = MyPivotTable.ShowMode Then
				MyPivotTable.ShowMode = PivotShowMode.Rank
			Else
				MyPivotTable.ShowMode = PivotShowMode.None
			End If
		ElseIf MySender Is Me.RTBDynamicFunctionsSumsLeft Or MySender Is Me.ContextRTBDynamicFunctionsSumsLeft Then
			If Not ((Not IsFunction AndAlso Not IsExtreme) AndAlso (PivotShowMode.RunningTotal = MyPivotTable.ShowMode)) Then
				MyPivotTable.ShowMode = PivotShowMode.RunningTotal
			Else
				MyPivotTable.ShowMode = PivotShowMode.None
			End If
		ElseIf MySender Is Me.RTBDynamicFunctionsAverageLeft Or MySender Is Me.ContextRTBDynamicFunctionsAverageLeft Then
			If Not ((Not IsFunction AndAlso Not IsExtreme) AndAlso (PivotShowMode.RunningAverage = MyPivotTable.ShowMode)) Then
				MyPivotTable.ShowMode = PivotShowMode.RunningAverage
			Else
				MyPivotTable.ShowMode = PivotShowMode.None
			End If
		ElseIf MySender Is Me.RTBStaticFunctionsSumsRight Or MySender Is Me.ContextRTBStaticFunctionsSumsRight Then
			If Not ((Not IsFunction AndAlso Not IsExtreme) AndAlso (PivotShowMode.Sum = MyPivotTable.ShowMode)) Then
				MyPivotTable.ShowMode = PivotShowMode.Sum
			Else
				MyPivotTable.ShowMode = PivotShowMode.None
			End If
		ElseIf MySender Is Me.RTBStaticFunctionsAverageRight Or MySender Is Me.ContextRTBStaticFunctionsAverageRight Then
			If Not ((Not IsFunction AndAlso Not IsExtreme) AndAlso (PivotShowMode.Average = MyPivotTable.ShowMode)) Then
				MyPivotTable.ShowMode = PivotShowMode.Average
			Else
				MyPivotTable.ShowMode = PivotShowMode.None
			End If
		ElseIf MySender Is Me.RTBStaticFunctionsPercentInSeriesRight Or MySender Is Me.ContextRTBStaticFunctionsPercentInSeriesRight Then
			If Not ((Not IsFunction AndAlso Not IsExtreme) AndAlso (PivotShowMode.PercentInSeries = MyPivotTable.ShowMode)) Then
				MyPivotTable.ShowMode = PivotShowMode.PercentInSeries
			Else
				MyPivotTable.ShowMode = PivotShowMode.None
			End If
		ElseIf MySender Is Me.RTBStaticFunctionsPercentInSetRight Or MySender Is Me.ContextRTBStaticFunctionsPercentInSetRight Then
			If Not ((Not IsFunction AndAlso Not IsExtreme) AndAlso (PivotShowMode.PercentInSet = MyPivotTable.ShowMode)) Then
				MyPivotTable.ShowMode = PivotShowMode.PercentInSet
			Else
				MyPivotTable.ShowMode = PivotShowMode.None
			End If
		ElseIf MySender Is Me.RTBStaticFunctionsMaxRight Or MySender Is Me.ContextRTBStaticFunctionsMaxRight Then
			If Not ((Not IsFunction AndAlso Not IsExtreme) AndAlso (PivotShowMode.Max = MyPivotTable.ShowMode)) Then
				MyPivotTable.ShowMode = PivotShowMode.Max
			Else
				MyPivotTable.ShowMode = PivotShowMode.None
			End If
		ElseIf MySender Is Me.RTBStaticFunctionsMinRight Or MySender Is Me.ContextRTBStaticFunctionsMinRight Then
			If Not ((Not IsFunction AndAlso Not IsExtreme) AndAlso (PivotShowMode.Min = MyPivotTable.ShowMode)) Then
				MyPivotTable.ShowMode = PivotShowMode.Min
			Else
				MyPivotTable.ShowMode = PivotShowMode.None
			End If
		ElseIf MySender Is Me.RTBStaticFunctionsOccurencesRight Or MySender Is Me.ContextRTBStaticFunctionsOccurencesRight Then
			If Not ((Not IsFunction AndAlso Not IsExtreme) AndAlso (PivotShowMode.Occurences = MyPivotTable.ShowMode)) Then
				MyPivotTable.ShowMode = PivotShowMode.Occurences
			Else
				MyPivotTable.ShowMode = PivotShowMode.None
			End If
		ElseIf MySender Is Me.RTBStaticFunctionsDifferenceRight Or MySender Is Me.ContextRTBStaticFunctionsDifferenceRight Then
			If Not ((Not IsFunction AndAlso Not IsExtreme) AndAlso (PivotShowMode.Difference = MyPivotTable.ShowMode)) Then
				MyPivotTable.ShowMode = PivotShowMode.Difference
			Else
				MyPivotTable.ShowMode = PivotShowMode.None
			End If
		ElseIf MySender Is Me.RTBStaticFunctionsSTDDevRight Or MySender Is Me.ContextRTBStaticFunctionsSTDDevRight Then
			If Not ((Not IsFunction AndAlso Not IsExtreme) AndAlso (PivotShowMode.StdDev = MyPivotTable.ShowMode)) Then
				MyPivotTable.ShowMode = PivotShowMode.StdDev
			Else
				MyPivotTable.ShowMode = PivotShowMode.None
			End If
		ElseIf MySender Is Me.RTBStaticFunctionsRankRight Or MySender Is Me.ContextRTBStaticFunctionsRankRight Then
			If Not PivotShowMode.Rank = MyPivotTable.ShowMode Then
				MyPivotTable.ShowMode = PivotShowMode.Rank
			Else
				MyPivotTable.ShowMode = PivotShowMode.None
			End If
		ElseIf MySender Is Me.RTBDynamicFunctionsSumsRight Or MySender Is Me.ContextRTBDynamicFunctionsSumsRight Then
			If Not ((Not IsFunction AndAlso Not IsExtreme) AndAlso (PivotShowMode.RunningTotal = MyPivotTable.ShowMode)) Then
				MyPivotTable.ShowMode = PivotShowMode.RunningTotal
			Else
				MyPivotTable.ShowMode = PivotShowMode.None
			End If
		ElseIf MySender Is Me.RTBDynamicFunctionsAverageRight Or MySender Is Me.ContextRTBDynamicFunctionsAverageRight Then
			' A sender that matches none of the buttons falls through every branch and leaves
			' ShowMode unchanged.
			If Not ((Not IsFunction AndAlso Not IsExtreme) AndAlso (PivotShowMode.RunningAverage = MyPivotTable.ShowMode)) Then
				MyPivotTable.ShowMode = PivotShowMode.RunningAverage
			Else
				MyPivotTable.ShowMode = PivotShowMode.None
			End If
		End If

	End Sub

	''' <summary>
	''' Asks the active pivot table's data provider to swap the table's axes. The request goes to
	''' the provider rather than to the table.
	''' </summary>
	Private Sub OnRBSwapAxis(ByVal sender As Object, ByVal e As System.EventArgs)

		Dim MyPivotTable As PivotTable

		' While FromMenu is True the handler does nothing, so a swap only runs when FromMenu is
		' False.
		If Not FromMenu Then
			' With no active pivot table there is nothing to swap, so the click is ignored and no
			' exception is raised.
			If Me.ActivePivotTable IsNot Nothing Then
				MyPivotTable = CType(Me.ActivePivotTable, PivotTable)
				If MyPivotTable IsNot Nothing Then
					' SwapAxis is sent with Nothing as its argument because the operation takes no
					' extra data in this call.
					MyPivotTable.MyDataProvider.Operation(PivotTableOperations.SwapAxis, Nothing)
				End If
			End If
		End If


	End Sub

	''' <summary>
	''' Makes the given pivot table's data provider the window's active provider, but only when the
	''' window has none yet. MyPivotTable must not be Nothing on that first call, since its
	''' MyDataProvider is read.
	''' </summary>
	Private Sub InitialisePivotTable(ByRef MyPivotTable As PivotTable)

		' Once ActiveDataProvider is set, later calls return without changes, so Initialise,
		' registration and the Controls.Add below run once for each time the active provider
		' starts out as Nothing.
		If Me.ActiveDataProvider Is Nothing Then

			' The first table passed in supplies the provider that the whole window then treats as
			' active; providers of tables passed in later are not adopted.
			Me.ActiveDataProvider = MyPivotTable.MyDataProvider
			' Initialise runs on the adopted provider before it is registered with the shortcut or
			' placed in BindingShortcut, so it is already set up when those steps use it.
			Me.ActiveDataProvider.Initialise()

			' The provider is registered against BindingShortcut before it is added to that
			' container's Controls, keeping the registration and the placement tied to the same
			' pair of objects.
			RegisterShortcutControl(Me.ActiveDataProvider, Me.BindingShortcut)

			' The provider goes into BindingShortcut's child controls, which requires it to be a
			' control.
			Me.BindingShortcut.Controls.Add(Me.ActiveDataProvider)
		End If

	End Sub

End Class
