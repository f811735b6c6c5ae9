Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.SQL
Imports Cydalio.Win.Connection
Imports Cydalio.Common
Imports Cydalio.Olap.Data
Imports Cydalio.Win.OLAP.Data
Imports Cydalio.Olap.Server
Imports Cydalio.DBServer
Imports Cydalio.Solutions
Imports System.Data.SqlClient
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Common.Date
Imports Cydalio.Common.Math
Imports Cydalio.Common.Math.Statistics
Imports C1.Win.C1Chart
Imports C1.Win.C1Ribbon
Imports System.Drawing

Partial Public Class PowerPanels

' Moved out of PowerPanels.20.vb: InitialiseGraph2DMenus builds fifteen Chart 2D menu groups
' (InitialiseGraph2DMenuGroup1..15, UpdateGraph2DMenus) of another ribbon design that no file holds,
' and only PowerPanels.124's InitialiseRibbon, itself written for another designer, calls it; it
' stays out of the build (README).


    ''' <summary>
    ''' Builds all fifteen Chart 2D menu groups in order. They are filled from the graph only when
    ''' MyPivotGraph is not Nothing.
    ''' </summary>
    Private Sub InitialiseGraph2DMenus(ByRef MyPivotGraph As PivotGraph)
        Me.Cursor = Cursors.WaitCursor
        SetPanelProgress("Preparing Chart 2D menus...", True)
        Try
            ' An exception in any step skips the remaining steps without being reported.
            InitialiseGraph2DMenuGroup1()
            InitialiseGraph2DMenuGroup2()
            InitialiseGraph2DMenuGroup3()
            InitialiseGraph2DMenuGroup4()
            InitialiseGraph2DMenuGroup5()
            InitialiseGraph2DMenuGroup6()
            InitialiseGraph2DMenuGroup7()
            InitialiseGraph2DMenuGroup8()
            InitialiseGraph2DMenuGroup9()
            InitialiseGraph2DMenuGroup10()
            InitialiseGraph2DMenuGroup11()
            InitialiseGraph2DMenuGroup12()
            InitialiseGraph2DMenuGroup13()
            InitialiseGraph2DMenuGroup14()
            InitialiseGraph2DMenuGroup15()

            ' The groups above are built even without a graph. Only UpdateGraph2DMenus needs one.
            If MyPivotGraph Is Nothing Then Return

            SetPanelProgress("Initialising Chart 2D menus...", True)
            UpdateGraph2DMenus()
        Catch ex As Exception
        End Try
        SetPanelProgress(String.Empty, False)
        Me.Cursor = Cursors.Default
    End Sub

End Class
