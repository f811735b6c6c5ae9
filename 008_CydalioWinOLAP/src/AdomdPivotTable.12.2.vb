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
    Private Sub RunDistributionAnalysis(ByVal MyObject As Object)
        Dim CS As CellStyle
        Dim DistAnalysis As DistributionAnalysis
        Dim row As Integer
        Dim col As Integer
        Dim PivotMsr As PivotMeasure
        Dim SessionID As String
        Dim SumCS As CellStyle
        Dim MyDRange As DistributionRange
        Dim AllDRange As DistributionRange
        Dim RangeMsrCell As IDistributionCell
        Dim DRTemp As DistributionRange
        Dim pDRangeCell As IDistributionCell
        If MyObject Is Nothing Then Exit Sub
        ' Only an exact DistributionAnalysis is accepted, so a subclass instance exits here as
        ' well.
        If MyObject.GetType IsNot GetType(DistributionAnalysis) Then Exit Sub
        DistAnalysis = MyObject
        PivotMsr = DistAnalysis.PivotMeasure
        row = Rows.Fixed
        col = RealCols.Fixed
        CS = Nothing
        ' Cells of this measure whose text starts with this prefix are treated as already
        ' coloured. The per-range style names are also built from it.
        SessionID = "DA_DR_" & PivotMsr.GUID
        ' DataStyle is created once, and its definition is also saved in StyleSettings.
        If StyleCatalog.Item("DataStyle") Is Nothing Then
            CS = StyleCatalog.Add("DataStyle")
            With CS
                .Font = New Drawing.Font(Font, Drawing.FontStyle.Regular)
                .BackColor = AmnImageAndTextBox.DefaultBackColor
                .ForeColor = Drawing.Color.Black
                .TextAlign = TextAlignEnum.RightCenter
                .Border.Color = Drawing.Color.Gray
                .Border.Direction = BorderDirEnum.Both
                .Border.Style = BorderStyleEnum.Flat
                .Border.Width = 1
            End With
            Me.StyleSettings.SetValue("DataStyle", GetType(String), CS.BuildString())
        Else
            CS = StyleCatalog.Item("DataStyle")
        End If
        ' The start event comes before BeginUpdate and the end event after EndUpdate, so handlers
        ' see the grid outside the batched update.
        Me.OnPropertyChanged(Me, PivotTableEvents.DistributionAnalysisStart, MyObject)
        Me.BeginUpdate()
        Try
            ' A first pass returns earlier coloured cells to their base style, so a rerun starts
            ' from uncoloured cells.
            For I = row To Cols.Count - 1
                For J = col To RealRows.Count - 1
                    Dim Measure As PivotMeasure = GetOlapMeasure(J, I)
                    If Measure IsNot Nothing AndAlso Measure.GUID = PivotMsr.GUID AndAlso Me.GetCellValue(J, I) IsNot Nothing AndAlso Me.GetCellValue(J, I).ToText.StartsWith(SessionID) Then
                        ' The measure's own style, stored under its GUID, is used when it has a
                        ' style name. Otherwise the shared DataStyle is used.
                        If Not String.IsNullOrEmpty(Measure.CellStyleName) AndAlso StyleCatalog.Item(Measure.GUID) IsNot Nothing Then
                            Me.RestoreCellStyle(J, I, StyleCatalog.Item(Measure.GUID))
                        Else
                            Me.RestoreCellStyle(J, I, CS)
                        End If
                    End If
                Next
            Next
            If DistAnalysis.DistributionRanges IsNot Nothing AndAlso CInt(DistAnalysis.DistributionRanges.Count) > 0 Then
                Dim cnt As Integer
                cnt = 0
                For Each MyDRange In DistAnalysis.DistributionRanges
                    ' Styles and cell lists from an earlier run are dropped by range index before
                    ' the styles are added again under the same names.
                    If Me.StyleCatalog.Item(SessionID & "_" & cnt.ToString) IsNot Nothing Then
                        Me.StyleCatalog.Remove(SessionID & "_" & cnt.ToString)
                    End If
                    MyDRange.InitCells(False)
                    MyDRange.Cells.Clear()
                    cnt += 1
                Next
                cnt = 0
                For Each AllDRange In DistAnalysis.DistributionRanges
                    ' Each range gets a style named after its position, for example "DA_DR_" &
                    ' GUID & "_2" for the third range. It copies DataStyle and changes only the
                    ' background colour.
                    SumCS = Me.StyleCatalog.Add(SessionID & "_" & cnt.ToString)
                    SumCS.MergeWith(CS)
                    SumCS.BackColor = AllDRange.BackColor
                    AllDRange.CellStyle = SumCS
                    cnt += 1
                Next
                For I = row To Cols.Count - 1
                    For J = col To RealRows.Count - 1
                        Dim Measure As PivotMeasure = GetOlapMeasure(J, I)
                        If Not Measure Is Nothing AndAlso Measure.GUID = PivotMsr.GUID Then
                            cnt = 0
                            Dim Flag As Boolean
                            Flag = False
                            Dim Value As Double = GetMeasureValue(J, I)
                            For Each DRTemp In DistAnalysis.DistributionRanges
                                If DRTemp.IsEnabled AndAlso Not String.IsNullOrEmpty(DRTemp.RangeID) Then
                                    ' The style is looked up by RangeID, not by the position name
                                    ' built above. A range whose RangeID names no style collects
                                    ' cells but colours none.
                                    SumCS = Me.StyleCatalog.Item(DRTemp.RangeID)
                                    ' Both bounds are inclusive. A value that sits on a boundary
                                    ' shared by two ranges goes to the first of them, because of
                                    ' the Exit For below.
                                    If Value >= CDbl(DRTemp.MinValue) AndAlso Value <= CDbl(DRTemp.MaxValue) AndAlso SumCS IsNot Nothing Then
                                        DRTemp.InitCells(True)
                                        Flag = True
                                        pDRangeCell = DRTemp.AddRangeCell(J, I, Value)
                                        pDRangeCell.SetCellMeasure(GetCellMeasure(J, I))
                                        Me.RestoreCellStyle(J, I, SumCS)
                                    End If
                                ElseIf Value >= CDbl(DRTemp.MinValue) AndAlso Value <= CDbl(DRTemp.MaxValue) Then
                                    DRTemp.InitCells(True)
                                    Flag = True
                                    RangeMsrCell = DRTemp.AddRangeCell(J, I, Value)
                                    RangeMsrCell.SetCellMeasure(GetCellMeasure(J, I))
                                End If
                                If Flag Then Exit For
                                cnt = cnt + 1
                            Next
                            ' If no range matched a value equal to the measure's maximum, it is
                            ' put into the last range, provided that range is enabled and has a
                            ' RangeID.
                            If Not Flag AndAlso Value = CDbl(Measure.MaxValue) Then
                                Dim LastRange As IDistributionRange
                                ' The list is not empty here, because of the Count check before
                                ' the loops.
                                LastRange = DistAnalysis.DistributionRanges.Item(DistAnalysis.DistributionRanges.Count - 1)
                                If LastRange.IsEnabled AndAlso Not String.IsNullOrEmpty(LastRange.RangeID) Then
                                    Dim LastRangeCell As IDistributionCell
                                    LastRange.IsMaxValid = True
                                    Flag = True
                                    LastRangeCell = LastRange.AddRangeCell(J, I, Value)
                                    LastRangeCell.SetCellMeasure(GetCellMeasure(J, I))
                                    SumCS = Me.StyleCatalog.Item(LastRange.RangeID)
                                    If SumCS IsNot Nothing Then Me.RestoreCellStyle(J, I, SumCS)
                                End If
                            End If
                        End If
                    Next
                Next
            End If
        Catch ex As Exception
        End Try
        ' This runs after the Try block, so painting resumes even when a step throws.
        Me.EndUpdate()
        Me.OnPropertyChanged(Me, PivotTableEvents.DistributionAnalysisEnd, MyObject)
    End Sub
    Private Sub RemoveDistributionAnalysis(ByVal MyObject As Object)
        Dim CS As CellStyle
        Dim row As Integer
        Dim col As Integer
        Dim PivotMsr As PivotMeasure
        Dim SessionID As String
        Dim Item As PivotMeasure
        If MyObject Is Nothing Then Exit Sub
        If MyObject.GetType Is GetType(PivotMeasure) Then
            PivotMsr = MyObject
            ' Measures that never had an analysis run are left untouched.
            If Not PivotMsr.HasDistributionAnalysis Then Exit Sub
            CS = Nothing
            row = Rows.Fixed
            col = RealCols.Fixed
            SessionID = "DA_DR_" & PivotMsr.GUID
            Me.OnPropertyChanged(Me, PivotTableEvents.RemoveDistributionAnalysisStart, MyObject)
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
    Private Sub ResetDistributionAnalysis(ByVal MyObject As Object)
    End Sub

    Public Overrides ReadOnly Property AxisCount As Integer
        Get
            ' In Default mode the count is the axes of the loaded cell set. Otherwise it is the
            ' number of hierarchies in the query design, and 0 when that is not loaded.
            If Me.QueryUsageMode = QueryUsageMode.Default Then
                If mvarCellSet Is Nothing Then
                    Return 0
                Else
                    Return mvarCellSet.Axes.Count
                End If
            End If
            If DatabaseDescriptor Is Nothing Then Return 0
            Return DatabaseDescriptor.Hierarchy.Count
        End Get
    End Property
End Class
