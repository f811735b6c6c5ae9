' Removes a measure's distribution analysis by restoring the style of each grid cell the analysis
' marked. A cell counts as marked when its measure GUID matches and its text starts with a prefix
' built from that GUID. Start and end events surround the scan, and grid updates are suspended
' while it runs.
Imports C1.Win.C1FlexGrid
Imports Cydalio.Olap.Data
Imports Cydalio.Olap.Client
Imports Cydalio.Win.Native
Imports Cydalio.Solutions
Imports Cydalio.Olap.Server
Imports Cydalio.Win.Native.Reporting
Imports Cydalio.Olap.Server.Adomd
Imports Microsoft.AnalysisServices.AdomdClient
Partial Public Class AdomdPivotTable
    Inherits PivotTable
    Private Sub RemoveDistributionAnalysis(ByVal MyObject As Object)
        Dim CS As CellStyle
        Dim row As Integer
        Dim col As Integer
        Dim PivotMsr As PivotMeasure
        Dim SessionID As String
        Dim Item As PivotMeasure
        ' Nothing is ignored, and so is any object whose runtime type is not exactly PivotMeasure,
        ' including derived types.
        If MyObject Is Nothing Then Exit Sub
        If MyObject.GetType Is GetType(PivotMeasure) Then
            PivotMsr = MyObject
            ' Measures that never had an analysis run are left untouched.
            If Not PivotMsr.HasDistributionAnalysis Then Exit Sub
            CS = Nothing
            row = Rows.Fixed
            col = RealCols.Fixed
            ' For a GUID of "abc", only cells whose text begins with "DA_DR_abc" are restored.
            SessionID = "DA_DR_" & PivotMsr.GUID
            Me.OnPropertyChanged(Me, PivotTableEvents.RemoveDistributionAnalysisStart, MyObject)
            ' The empty Catch swallows any exception from the scan, so EndUpdate and the end event
            ' still run.
            Me.BeginUpdate()
            Try
                For I = row To Cols.Count - 1
                    For J = col To RealRows.Count - 1
                        Item = GetOlapMeasure(J, I)
                        If Item Is Nothing Then Continue For
                        If Item.GUID <> PivotMsr.GUID Then Continue For
                        If GetCellValue(J, I) Is Nothing Then Continue For
                        If Not GetCellValue(J, I).ToText.StartsWith(SessionID) Then Continue For
                        ' A restaurer car une Toolbar restaure le CellStyle a Nothing
                        If Not String.IsNullOrEmpty(Item.CellStyleName) AndAlso Not StyleCatalog.Item(Item.GUID) Is Nothing Then
                            Me.RestoreCellStyle(J, I, StyleCatalog.Item(Item.GUID))
                        Else
                            ' CS stays Nothing here, so the cell's style is restored to Nothing.
                            Me.RestoreCellStyle(J, I, CS)
                        End If
                    Next
                Next
                ' This is cleared only after every matching cell has been restored.
                PivotMsr.LastDistributionRange = Nothing
            Catch ex As Exception
            End Try
            Me.EndUpdate()
            Me.OnPropertyChanged(Me, PivotTableEvents.RemoveDistributionAnalysisEnd, MyObject)
        End If
    End Sub

End Class
