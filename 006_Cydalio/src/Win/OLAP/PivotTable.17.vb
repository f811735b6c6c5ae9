Imports C1.Win.C1FlexGrid
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions

Namespace Win.OLAP

Partial Public MustInherit Class PivotTable
    Inherits C1.Win.C1FlexGrid.C1FlexGrid
    Implements IPivotTableStyle

#Region " Pivot Style "

    Public Sub SetSelectedStyle(ByVal MyPivotTableStyles As SolutionPivotStyle) Implements IPivotTableStyle.SetSelectedStyle

        ' Check if we have a predefined style (Incase of loading pivot table from file)
        If MyPivotTableStyles Is Nothing Then Exit Sub

        ' EndUpdate sits after the Try block, so every path ends the update started here. An
        ' exception in the loop stops it, and styles already applied stay applied.
        Me.BeginUpdate()

        Try
            ' Check if the predefined style holds any styles
            If Not MyPivotTableStyles.PivotStyles Is Nothing Then

                ' Go throw all styles
                If MyPivotTableStyles.PivotStyles.Count > 0 Then
                    For Each _pivotStyle As PivotStyle In MyPivotTableStyles.PivotStyles
                        ' Check if the saved style is valid
                        If Not _pivotStyle.Value Is Nothing AndAlso Me.ParsePivotStyleString(CStr(_pivotStyle.Value)) Then
                            ' Get the dimension style
                            Dim _dimensionStyle As PivotStyle = Me.PivotStyles.Item(_pivotStyle.Name)
                            ' Get the grid style
                            Dim _ct As CellStyle = Me.Styles.Item(_pivotStyle.Name)
                            ' A saved name is applied only if it names both a grid style and an
                            ' existing dimension entry. Unknown names in the saved set are
                            ' skipped, not created.
                            If Not _ct Is Nothing AndAlso Not _dimensionStyle Is Nothing Then
                                ' Apply the saved style
                                _ct.ParseString(CStr(_pivotStyle.Value))
                                ' This records the text rebuilt from the grid style rather than
                                ' the saved text, so the entry matches what the grid now holds.
                                Me.PivotStyles.SetProperty(_pivotStyle.Name, GetType(String), _ct.BuildString())
                            End If
                        End If
                    Next
                End If

            End If

        Catch ex As Exception

        End Try

        Me.EndUpdate()

    End Sub

    ''' <summary>
    ''' Each of the six named grid styles is handled on its own. A style missing from the grid is
    ''' skipped, and the others still get their defaults.
    ''' </summary>
    Public Sub SetSelectedStyle(ByVal MyPivotTableStyles As PivotTableDefaultStyles) Implements IPivotTableStyle.SetSelectedStyle

        Me.BeginUpdate()

        Try

            ' Get current style
            Dim ctRow As CellStyle
            Dim ctRowTotal As CellStyle
            Dim ctColumn As CellStyle
            Dim ctColumnTotal As CellStyle
            Dim ctData As CellStyle
            Dim ctDataSum As CellStyle

            ' Row Header fixed
            If Not Me.Styles.Item("FixedRowHeaderStyle") Is Nothing Then
                ctRow = Me.Styles.Item("FixedRowHeaderStyle")
                Call SetSelectedStyle(MyPivotTableStyles, PivotTableStyles.Style_RowAxis, ctRow)
                ' The text is built after the style is set, so the recorded entry holds the applied
                ' default look.
                Me.PivotStyles.SetProperty("FixedRowHeaderStyle", GetType(String), ctRow.BuildString())
            End If

            ' Row Total Fixed
            If Not Me.Styles.Item("FixedRowHeaderStyleParent") Is Nothing Then
                ctRowTotal = Me.Styles.Item("FixedRowHeaderStyleParent")
                Call SetSelectedStyle(MyPivotTableStyles, PivotTableStyles.Style_RowAxisTotal, ctRowTotal)
                ' add the fixed style parent
                Me.PivotStyles.SetProperty("FixedRowHeaderStyleParent", GetType(String), ctRowTotal.BuildString())
            End If

            ' Column header fixed
            If Not Me.Styles.Item("FixedColumnHeaderStyle") Is Nothing Then
                ctColumn = Me.Styles.Item("FixedColumnHeaderStyle")
                Call SetSelectedStyle(MyPivotTableStyles, PivotTableStyles.Style_ColumnAxis, ctColumn)
                Me.PivotStyles.SetProperty("FixedColumnHeaderStyle", GetType(String), ctColumn.BuildString())
            End If

            ' Column total fixed
            If Not Me.Styles.Item("FixedColumnHeaderStyleParent") Is Nothing Then
                ctColumnTotal = Me.Styles.Item("FixedColumnHeaderStyleParent")
                Call SetSelectedStyle(MyPivotTableStyles, PivotTableStyles.Style_ColumnAxisTotal, ctColumnTotal)
                ' add the fixed style parent
                Me.PivotStyles.SetProperty("FixedColumnHeaderStyleParent", GetType(String), ctColumnTotal.BuildString())
            End If

            ' Data cells
            If Not Me.Styles.Item("DataStyle") Is Nothing Then
                ctData = Me.Styles.Item("DataStyle")
                Call SetSelectedStyle(MyPivotTableStyles, PivotTableStyles.Style_DataCells, ctData)
                Me.PivotStyles.SetProperty("DataStyle", GetType(String), ctData.BuildString())
            End If

            ' Data summary cells
            If Not Me.Styles.Item("DataSumStyle") Is Nothing Then
                ctDataSum = Me.Styles.Item("DataSumStyle")
                Call SetSelectedStyle(MyPivotTableStyles, PivotTableStyles.Style_DataSum, ctDataSum)
                Me.PivotStyles.SetProperty("DataSumStyle", GetType(String), ctDataSum.BuildString())
            End If

        Catch ex As Exception

        End Try

        Me.EndUpdate()

        Exit Sub

    End Sub

    ''' <summary>
    ''' This subrutine will update the dimension and measure style information when changing styles
    ''' </summary>
    ''' <param name="MyNewStyle"></param>
    ''' <remarks></remarks>
    Public Sub OnPivotTableStyleChanged(ByVal MyNewStyle As CellStyle) Implements IPivotTableStyle.OnPivotTableStyleChanged

        ' MyNewStyle must not be Nothing. Its name is read and recorded before any check.
        Dim _ct As CellStyle

        ' set style information of the dimension
        Me.PivotStyles.SetProperty(MyNewStyle.Name, GetType(String), MyNewStyle.BuildString())

        ' Styles of the measures follow the data cells style
        If String.Equals(MyNewStyle.Name, "DataStyle") Then

            If Not Me.PivotMeasures Is Nothing AndAlso Me.PivotMeasures.Count > 0 Then

                Me.BeginUpdate()

                ' Every measure with a grid style is overwritten with the data cell look, so
                ' earlier per-measure looks are lost.
                For Each _measure As PivotMeasure In Me.PivotMeasures
                    ' Get measure style
                    _ct = Me.Styles.Item(_measure.Name)
                    If Not _ct Is Nothing Then
                        ' Set style
                        _ct.ParseString(MyNewStyle.BuildString())
                        ' Style keeps the measure's own record in step with its grid style.
                        _measure.Style = MyNewStyle.BuildString()
                    End If
                Next

                Me.EndUpdate()

            End If

        End If

        ' This check comes after the DataStyle branch, which already skips a Nothing name because
        ' String.Equals returns False for it.
        If String.IsNullOrEmpty(MyNewStyle.Name) Then Exit Sub

        ' When selecting measure column
        If MyNewStyle.Name.StartsWith("[Measures]") Then

            If Not Me.PivotMeasures Is Nothing AndAlso Me.PivotMeasures.Count > 0 Then

                ' Get measure
                Dim _colMeasure As PivotMeasure = Me.PivotMeasures.Item(MyNewStyle.Name)

                If Not _colMeasure Is Nothing Then
                    _colMeasure.Style = MyNewStyle.BuildString()
                End If

            End If

        End If

    End Sub

#End Region

End Class

End Namespace
