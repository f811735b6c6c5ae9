' Removes a measure's data bars from the pivot grid: it empties the measure's own data-bar
' settings, then walks the data columns or data rows, depending on the measure axis, and clears
' any bar stored for that measure in a header cell's user data.
Imports Cydalio.Olap.Data

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "DataBars and Charts"

    Private Sub RemoveDataBars(ByRef myPivotMeasure As PivotMeasure)
        Dim ColStart As Integer
        Dim RowStart As Integer
        Dim ColIndex As Integer
        Dim myPivotDataBar As PivotDataBar
        Dim Member As Object
        Dim DataBar As PivotDataBar
        Dim RowIndex As Integer
        Dim MyObject As Object

        RowStart = Me.FirstDataRow
        ColStart = Me.FirstDataColumn

        ' The measure's own bar list and AppliesTo are reset first, so they stay reset even if the
        ' grid scan below stops early.
        myPivotMeasure.PivotDataBar.Items.Clear()
        myPivotMeasure.PivotDataBar.AppliesTo = IconSetAppliesEnum.None

        ' With measures on columns, or axis None or Default, each column's bar sits in row 0; on
        ' the Rows axis, each row's bar sits in column 0.
        Select Case Me.MeasureAxis
            Case PivotAxisIndex.None, PivotAxisIndex.Default, PivotAxisIndex.Columns
                For ColIndex = ColStart To Me.Cols.Count - 1
                    If Not Me.Cols(ColIndex).UserData Is Nothing Then Continue For
                    Member = Me.GetUserData(0, ColIndex)
                    If Member Is Nothing Then Continue For
                    ' Any non-null cell whose exact type is not PivotDataBar ends the whole
                    ' method, even a subclass, so bars in later columns stay in place.
                    If Not Member.GetType() Is GetType(PivotDataBar) Then Exit Sub
                    myPivotDataBar = CType(Member, PivotDataBar)
                    ' The bar's measure UniqueName is matched to the measure's Name by ordinal,
                    ' case-sensitive comparison.
                    If String.Equals(myPivotDataBar.Measure.UniqueName, myPivotMeasure.Name) Then
                        Me.SetUserData(0, ColIndex, Nothing)
                    End If
                Next ColIndex

            Case PivotAxisIndex.Rows
                For RowIndex = RowStart To Me.Rows.Count - 1
                    If Not Me.Rows(RowIndex).UserData Is Nothing Then Continue For
                    MyObject = Me.GetUserData(RowIndex, 0)
                    If MyObject Is Nothing Then Continue For
                    ' This is the same early exit as in the column case, so bars in later rows are
                    ' left set.
                    If Not MyObject.GetType() Is GetType(PivotDataBar) Then Exit Sub
                    DataBar = CType(MyObject, PivotDataBar)
                    If String.Equals(DataBar.Measure.UniqueName, myPivotMeasure.Name) Then
                        Me.SetUserData(RowIndex, 0, Nothing)
                    End If
                Next RowIndex
        End Select
    End Sub

#End Region
End Class
