' Computes Y-axis bounds for the pivot chart from the two-dimensional cell grid in
' PivotGraphData.Data and writes them back to PivotGraphData as StackedMaxY, MaxY and MinY. Each
' column is one category. Its non-negative and negative cells are summed separately for the
' stacked bounds, and its highest and lowest single cells are found for the unstacked bounds.
' Upper bounds and a negative lower bound are widened by 10% for headroom.
Imports Cydalio.Common
Imports Cydalio.Common.Functions
Imports Cydalio.Common.Win.Functions
Imports Cydalio.Amodules.AppSettings
Imports C1.Win.C1Chart
Imports Cydalio.Olap.Data
Imports C1.C1Excel
Imports System.Drawing.Drawing2D
Imports Cydalio.Amodules
Imports Cydalio.Olap.Common
Imports Cydalio.Solutions

Namespace Win.OLAP

    Partial Public MustInherit Class PivotGraph
        Inherits C1.Win.C1Chart.C1Chart
        Implements ISuperToolTip, IPivotGraph2D, Cydalio.Solutions.IQuery, IColorSchema, ILicense, INewWindow, IRemoveFromOwner


#Region " Me.FindAxisYMaxValue() "

        ''' <summary>
        ''' Sets StackedMaxY, MaxY and MinY on PivotGraphData from the cells of Data, where rows are
        ''' dimension 0 and columns are dimension 1.
        ''' </summary>
        Protected Overridable Sub FindAxisYMaxValue()

            Dim li_col_i As Integer
            Dim li_row_i As Integer
            Dim ldblAxStacked() As Double
            Dim ldbl_i As Double
            Dim ldblAxStackedN() As Double
            Dim ldbl_j As Double
            Dim iNCols As Integer
            Dim ldblAx() As Double
            Dim ldblAxMin() As Double

            ' Sentinels far beyond any expected cell value, so the first comparison in each search
            ' always replaces them.
            ldbl_i = -1.0E+30
            ldbl_j = 1.0E+30

            ' An exception anywhere below, such as a cell that CDbl cannot convert, ends the
            ' method at that point and leaves any bound not yet written at its previous value.
            Try
                Dim iNRows As Integer = Me.PivotGraphData.Data.GetUpperBound(0) - Me.PivotGraphData.Data.GetLowerBound(0) + 1
                iNCols = Me.PivotGraphData.Data.GetUpperBound(1) - Me.PivotGraphData.Data.GetLowerBound(1) + 1

                ' The per-column work arrays are 0-based and indexed by column minus 1, so the
                ' grid's column dimension must start at 1; a lower bound of 0 would index -1 and
                ' throw.
                ReDim ldblAxStacked(iNCols - 1)
                ReDim ldblAxStackedN(iNCols - 1)

                For li_col_i = Me.PivotGraphData.Data.GetLowerBound(1) To Me.PivotGraphData.Data.GetUpperBound(1)
                    ldblAxStacked(li_col_i - 1) = 0
                    ldblAxStackedN(li_col_i - 1) = 0
                    For li_row_i = Me.PivotGraphData.Data.GetLowerBound(0) To Me.PivotGraphData.Data.GetUpperBound(0)
                        ' Zero and positive cells go into the column's upward stack and negative
                        ' cells into its downward stack, e.g. cells 50, 30 and -20 give 80 and
                        ' -20.
                        If CDbl(Me.PivotGraphData.Data(li_row_i, li_col_i)) >= 0 Then
                            ldblAxStacked(li_col_i - 1) += CDbl(Me.PivotGraphData.Data(li_row_i, li_col_i))
                        End If
                        If CDbl(Me.PivotGraphData.Data(li_row_i, li_col_i)) < 0 Then
                            ldblAxStackedN(li_col_i - 1) += CDbl(Me.PivotGraphData.Data(li_row_i, li_col_i))
                        End If
                    Next
                Next

                ldbl_j = 1.0E+30
                ldbl_i = -1.0E+30
                ' Takes the largest upward stack. Those sums are never negative, so StackedMaxY is
                ' zero or more whenever a column exists, e.g. 80 gives 88. With no columns the
                ' sentinel survives and StackedMaxY becomes -1.1E+30.
                For li_col_i = ldblAxStacked.GetLowerBound(0) To ldblAxStacked.GetUpperBound(0)
                    If ldbl_i < ldblAxStacked(li_col_i) Then
                        ldbl_i = ldblAxStacked(li_col_i)
                    End If
                Next
                Me.PivotGraphData.StackedMaxY = ldbl_i * 1.1

                ReDim ldblAx(iNCols - 1)
                ReDim ldblAxMin(iNCols - 1)

                For li_col_i = Me.PivotGraphData.Data.GetLowerBound(1) To Me.PivotGraphData.Data.GetUpperBound(1)
                    ' The sentinels are reset for each column so that every column's minimum and
                    ' maximum are found independently of the others.
                    ldbl_j = 1.0E+30
                    ldbl_i = -1.0E+30
                    ldblAx(li_col_i - 1) = 0
                    ldblAxMin(li_col_i - 1) = 0
                    For li_row_i = Me.PivotGraphData.Data.GetLowerBound(0) To Me.PivotGraphData.Data.GetUpperBound(0)
                        If ldbl_j > CDbl(Me.PivotGraphData.Data(li_row_i, li_col_i)) Then
                            ldbl_j = CDbl(Me.PivotGraphData.Data(li_row_i, li_col_i))
                        End If
                        If ldbl_i < CDbl(Me.PivotGraphData.Data(li_row_i, li_col_i)) Then
                            ldbl_i = CDbl(Me.PivotGraphData.Data(li_row_i, li_col_i))
                        End If
                    Next
                    ' Stores the column's lowest cell and its highest cell, or 0 when that is below
                    ' zero; a column with no rows keeps 0 for both.
                    For li_row_i = Me.PivotGraphData.Data.GetLowerBound(0) To Me.PivotGraphData.Data.GetUpperBound(0)
                        If ldbl_j = CDbl(Me.PivotGraphData.Data(li_row_i, li_col_i)) Then
                            ldblAxMin(li_col_i - 1) = ldbl_j
                        End If
                        If ldbl_i = CDbl(Me.PivotGraphData.Data(li_row_i, li_col_i)) Then
                            ldblAx(li_col_i - 1) = System.Math.Max(0, ldbl_i)
                        End If
                    Next
                Next

                ldbl_j = 1.0E+30
                ldbl_i = -1.0E+30
                ' The highest per-column maximum, already clamped at zero, gives MaxY.
                For li_col_i = ldblAx.GetLowerBound(0) To ldblAx.GetUpperBound(0)
                    If ldbl_i < ldblAx(li_col_i) Then
                        ldbl_i = ldblAx(li_col_i)
                    End If
                Next
                ' The lowest per-column minimum decides whether the axis must reach below zero.
                For li_col_i = ldblAxMin.GetLowerBound(0) To ldblAxMin.GetUpperBound(0)
                    If ldbl_j > ldblAxMin(li_col_i) Then
                        ldbl_j = ldblAxMin(li_col_i)
                    End If
                Next

                ' Highest single cell plus 10%, e.g. 200 gives 220; with no cell above zero this is 0.
                Me.PivotGraphData.MaxY = ldbl_i * 1.1

                ' A negative lowest cell means the axis needs a negative range. MinY starts at
                ' that cell and is lowered to the deepest downward stack, which is at or below
                ' every negative cell in its column. For example, cells -20 and -15 give -35 and a
                ' MinY of -38.5.
                If ldbl_j < 0 Then
                    Me.PivotGraphData.MinY = ldbl_j
                    If (ldblAxStackedN IsNot Nothing) AndAlso (ldblAxStackedN.Length > 0) Then
                        For li_col_i = ldblAxStackedN.GetLowerBound(0) To ldblAxStackedN.GetUpperBound(0)
                            If Me.PivotGraphData.MinY > ldblAxStackedN(li_col_i) Then
                                Me.PivotGraphData.MinY = ldblAxStackedN(li_col_i)
                            End If
                        Next
                    End If
                    Me.PivotGraphData.MinY = Me.PivotGraphData.MinY * 1.1
                Else
                    ' With no negative cell the axis starts at zero, so data with only positive
                    ' values never gets a negative range.
                    Me.PivotGraphData.MinY = 0
                End If
            Catch ex As Exception

            End Try

        End Sub

#End Region

    End Class

End Namespace
