' Left out (README): written for another window design (ExplorersDockingTab, ResetExplorers, ExplorerSettings: names no part holds); the plain version is in PowerWindow.Gaps.vb.
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Controls.WinControls
Imports C1.Win.C1Ribbon
Imports Cydalio.Win.Controls
Imports Cydalio.Solutions
Imports Cydalio.Common
Imports vb = Cydalio.Common.VBFunctions
Imports PowerPanels.Repositories
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.Controls.Legend
Partial Public Class PowerWindow

#Region "Explorer Panels"

    ''' <summary>
    ''' Keeps the cube objects explorer in step with the current panel: it is refreshed only when a
    ''' pivot-mode table is showing, and every other path hides it if it is visible, never showing
    ''' it.
    ''' </summary>
    Public Sub InitialiseExplorers() Implements IStatusBar.InitialiseExplorers

        Dim isShown As Boolean
        Dim isTable As Boolean
        Dim smartPanel As Cydalio.Win.Controls.SmartPanel

        ' Both conditions are needed, so an explorer that is already hidden is never touched by
        ' any branch below.
        isShown = Me.ExplorersDockingTab.Expanded AndAlso Me.CubeObjectsExplorer.Visible

        If isShown Then
            smartPanel = CType(Me.CurrentPanel, SmartPanel)
            ' CType needs CurrentPanel to be a SmartPanel or Nothing; an empty SmartPanel counts
            ' as having no table.
            isTable = Not smartPanel Is Nothing AndAlso smartPanel.Controls.Count > 0

            If isTable Then
                If Not Me.PivotTable Is Nothing Then
                    If Me.PivotTable.QueryUsageMode = Cydalio.Solutions.QueryUsageMode.PivotTable Then
                        If Me.CubeObjectsExplorer.Visible Then
                            Me.CubeObjectsExplorer.IntializeDataExplorer(CType(Me.PivotTable, Cydalio.Win.OLAP.PivotTable), False)
                        End If
                    Else
                        ' Any query usage mode other than PivotTable hides the explorer without
                        ' resetting its settings.
                        If Me.CubeObjectsExplorer.Visible Then
                            Me.CubeObjectsExplorer.Visible = False
                        End If
                    End If
                Else
                    If Me.CubeObjectsExplorer.Visible Then
                        Me.CubeObjectsExplorer.Visible = False
                    End If
                End If
            Else
                If Me.CubeObjectsExplorer.Visible Then
                    Me.CubeObjectsExplorer.Visible = False
                    ' The explorer settings are reset only on this path and the collapsed-tab path
                    ' below.
                    Me.ResetExplorers(Me.ExplorerSettings)
                End If
            End If

        Else
            If Me.CubeObjectsExplorer.Visible Then
                Me.CubeObjectsExplorer.Visible = False
                Me.ResetExplorers(Me.ExplorerSettings)
            End If
        End If
    End Sub
#End Region

End Class
