' Extends the ADOMD-backed pivot table with an axis count that reads the executed cell set in
' Execute mode and the query connection in any other mode, plus a distribution-analysis reset hook
' whose body takes no action.
Imports System.ComponentModel
Imports Microsoft.AnalysisServices.AdomdClient

Imports Cydalio.Win.Controls
Imports Cydalio.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Server.Adomd
Imports Cydalio.Server.Adomd.Pivot
Imports Cydalio.Solutions
Imports Cydalio.Common
Imports C1.Win.C1FlexGrid

Partial Public Class AdomdPivotTable
    Inherits PivotTable


    Private Sub ResetDistributionAnalysis(ByVal MyObject As Object)
    End Sub


    ''' <summary>
    ''' Overrides the PivotTable count, so callers going through the base type get this
    ''' mode-dependent value, recomputed on every read rather than stored.
    ''' </summary>
    Public Overrides ReadOnly Property AxisCount() As Integer
        Get

            ' In Execute mode the count comes from the cell set, otherwise from the connection; a
            ' missing source gives 0.
            If QueryUsageMode = Cydalio.Solutions.QueryUsageMode.Execute Then
                If mvarCellSet Is Nothing Then
                    Return 0
                Else
                    Return mvarCellSet.Axes.Count
                End If
            Else
                If QueryConnection Is Nothing Then
                    Return 0
                Else
                    Return QueryConnection.Axes.Count
                End If
            End If

        End Get
    End Property



End Class
