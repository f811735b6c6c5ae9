' Left out (README): menus of another window designer that nothing builds now reaches (their caller, the other design's InitialiseRibbon, is left out too), resting on names no part holds; moved line for line from PowerWindow.16.vb.

Imports Cydalio.Common
Imports Cydalio.Common.Data
Imports Cydalio.Common.Schema
Imports Cydalio.Olap.Data
Imports Cydalio.Olap.Server
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.SQL
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Connection

Partial Public Class PowerWindow

    ''' <summary>
    ''' Builds every Chart 2D ribbon menu, with a wait cursor and a progress message shown during
    ''' the work.
    ''' </summary>
    Private Sub InitialiseGraph2DMenus(ByRef MyPivotGraph As PivotGraph)

        SetCursor(Cursors.WaitCursor)

        SetPanelProgress("Preparing Chart 2D menus...", True)

        ' An exception in any step skips the remaining steps, and execution continues with the
        ' ready message and cursor reset below.
        Try

            SetLayoutGraph2DRibbon()

            ApplyLayoutRuleToRibbon()

            Graph2D_InitialiseColorSchema()

            Graph2D_InitialisePresets()

            Graph2D_GetProductsGroupsFromSchema()

            Graph2D_GetDateHierarchyFromSchema()

            Graph2D_InitialiseMeasures()

            Graph2D_InitialiseChartTypes()

            Graph2D_InitialiseLayouts()

            Graph2D_InitialiseAxes()

            Graph2D_InitialiseLegend()

            Graph2D_InitialiseLabels()

            Graph2D_InitialiseMarkers()

            Graph2D_InitialiseGridLines()


            ''Initialise Actions

            Graph2D_InitialiseActions()

            ' The menus above are built even without a graph; only the option setup needs one.
            If MyPivotGraph Is Nothing Then
                Exit Sub
            End If

            SetPanelProgress("Initialising Chart 2D menus...", True)


            ''Other Initialisations

            Graph2D_InitialiseOptions()

        Catch exp As Exception
        End Try

        ' The ready text is read from resources so it matches the rest of the window.
        SetPanelProgress(ResManager.GetString("MessageReady"), False)

        SetCursor(Cursors.Default)

    End Sub

End Class
