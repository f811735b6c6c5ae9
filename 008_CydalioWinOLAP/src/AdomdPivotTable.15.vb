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

    Private Sub RemoveDistributionAnalysis(ByVal MyObject As Object)

        Dim myNewStyle As CellStyle
        Dim z, k As Integer
        Dim m As Cydalio.Olap.Data.PivotMeasure
        Dim myCellStyle As String
        Dim pMeasure As Cydalio.Olap.Data.PivotMeasure
        Dim i, j As Integer

        If MyObject Is Nothing Then Exit Sub
        ' Exact type match only, so an instance of a class derived from PivotMeasure is ignored
        ' here.
        If MyObject.GetType() IsNot GetType(Cydalio.Olap.Data.PivotMeasure) Then Exit Sub

        m = DirectCast(MyObject, Cydalio.Olap.Data.PivotMeasure)
        If Not m.HasDistributionAnalysis Then Exit Sub

        myNewStyle = Nothing
        z = FirstColumn
        k = FirstRow
        ' Only cells whose current style has exactly this name are reset; cells in other styles
        ' keep them.
        myCellStyle = "DA_DR_" & m.Name

        ' The end event below is raised even when the loop throws, because the exception is caught
        ' inside.
        OnPropertyChanged(Me, PivotTableEvents.StartClearDistributionAnalysisFromGrid, MyObject)
        BeginGridUpdate()

        Try

            For i = z To Grid.Cols.Count - 1
                For j = k To Grid.Rows.Count - 1

                    pMeasure = DirectCast(GetCellMeasure(j, i), Cydalio.Olap.Data.PivotMeasure)

                    If pMeasure IsNot Nothing AndAlso String.Equals(pMeasure.Name, m.Name) Then

                        If GetCellStyle(j, i) IsNot Nothing AndAlso String.Equals(GetCellStyle(j, i).Name, myCellStyle) Then

                            ' The measure's own style is restored only if StyleName is set and the
                            ' grid has a style named after the measure; otherwise the cell style
                            ' is set to Nothing.
                            If Not String.IsNullOrEmpty(pMeasure.StyleName) AndAlso Grid.Styles(pMeasure.Name) IsNot Nothing Then
                                SetCellStyle(j, i, Grid.Styles(pMeasure.Name))
                            Else
                                SetCellStyle(j, i, myNewStyle)
                            End If

                        End If

                    End If

                Next
            Next

            ' Cleared only after every cell is processed; if the loop throws, the measure keeps
            ' its distribution analysis.
            m.DistributionAnalysis = Nothing

        Catch ex As Exception

        End Try

        EndGridUpdate()

        OnPropertyChanged(Me, PivotTableEvents.EndClearDistributionAnalysisFromGrid, MyObject)

    End Sub

    Private Sub ResetDistributionAnalysis(ByVal MyObject As Object)
    End Sub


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


    Private Sub PrepareDisplay()

        Dim z, k As Integer

        Try

            CurrentData.FixedRows = 0
            CurrentData.ColumnCount = 1

            ' Axis 0 gives the data columns and its hierarchy count the header rows, e.g. 12
            ' positions over 2 hierarchies give 12 columns and 2 header rows.
            If mvarCellSet.Axes.Count > 0 Then
                CurrentData.ColumnCount = mvarCellSet.Axes(0).Positions.Count
                If CurrentData.ColumnCount > 0 Then
                    CurrentData.FixedRows = mvarCellSet.Axes(0).Set.Hierarchies.Count
                End If
            End If

            CurrentData.FixedCols = 0
            CurrentData.RowCount = 1

            If mvarCellSet.Axes.Count > 1 Then
                CurrentData.RowCount = mvarCellSet.Axes(1).Positions.Count
                If CurrentData.RowCount > 0 Then
                    CurrentData.FixedCols = mvarCellSet.Axes(1).Set.Hierarchies.Count
                End If
            End If

        Catch ex As Exception

        End Try

        Select Case HeaderLayout
            Case PivotHeaderLayout.Automatic

                Try

                    If CurrentData Is Nothing Then Return

                    CurrentData.ApplyOffset(AdditionalRows, AdditionalColumns)

                    Grid.Cols.Count = CurrentData.ColumnCount + CurrentData.FixedCols
                    Grid.Rows.Count = CurrentData.RowCount + CurrentData.FixedRows

                    ' With no data rows, one zero-height row is added so the fixed count stays
                    ' below the row count, e.g. 2 fixed rows and 0 data rows give 3 rows with row
                    ' 2 hidden.
                    If CurrentData.FixedRows >= Grid.Rows.Count Then
                        Grid.Rows.Count = CurrentData.FixedRows + 1
                        Grid.Rows(CurrentData.FixedRows).Height = 0
                    End If
                    Grid.Rows.Fixed = CurrentData.FixedRows

                    If CurrentData.FixedCols >= Grid.Cols.Count Then
                        Grid.Cols.Count = CurrentData.FixedCols + 1
                        Grid.Cols(CurrentData.FixedCols).Width = 0
                    End If
                    Grid.Cols.Fixed = CurrentData.FixedCols

                Catch ex As Exception

                End Try

            Case PivotHeaderLayout.Manual

                Try

                    CurrentData.ApplyOffset(AdditionalRows, AdditionalColumns)

                    z = FirstColumn
                    k = FirstRow

                    Grid.Cols.Count = CurrentData.ColumnCount + z
                    Grid.Rows.Count = CurrentData.RowCount + k

                    If k >= Grid.Rows.Count Then
                        Grid.Rows.Count = k + 1
                        Grid.Rows(k).Height = 0
                    End If
                    Grid.Rows.Fixed = k

                    If z >= Grid.Cols.Count Then
                        Grid.Cols.Count = z + 1
                        Grid.Cols(z).Width = 0
                    End If
                    Grid.Cols.Fixed = 1

                Catch ex As Exception

                End Try

            Case PivotHeaderLayout.Simple

                Grid.Rows.Fixed = 1
                Grid.Cols.Fixed = 1

        End Select

        ' The offsets are added to the fixed counts after the grid layout is set.
        CurrentData.FixedRows += AdditionalRows
        CurrentData.FixedCols += AdditionalColumns

        If Not mvarDisplayMode = PivotDisplayMode.Pivot Then
            Grid.Cols.Count += AdditionalColumns
            Grid.Rows.Count += AdditionalRows
        End If

        FormatGrid()

    End Sub

End Class
