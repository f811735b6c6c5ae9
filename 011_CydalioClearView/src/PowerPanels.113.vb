' Fills the average, count and sum labels for a table selection, and applies, saves or loads pivot
' table styles from ribbon items. OnTableCellSelected clears the labels to bare captions, then
' takes statistics from a DescriptiveStatistics object or sums a two-dimensional Double array
' carried by a PivotRange; a single-cell CellRange only has its style reset. OnRGTTableStyle
' dispatches on which ribbon item raised the event. Ten style items map to default styles, the
' save item registers the current pivot styles under a name from a dialog, and the load item
' applies a stored style picked in a dialog.
Imports Cydalio.Win.Connection
Imports Cydalio.Win.OLAP
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports C1.Win.C1SuperTooltip
Imports PowerPanels.Repositories
Imports C1.Win.C1FlexGrid
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.Controls
Imports C1.C1Excel
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Cydalio.Win.SQL
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Common.Math.Statistics

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IPivotTableEvents
    Implements IDistributionAnalysisEvents
    Implements IDAXTableEvents
    Implements IRankTrendTableEvents
    Implements IPowerPanel
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
    Implements ISQLTableEvents

    ''' <summary>
    ''' The payload arrives as Object and is never reassigned. The labels are reset before the null
    ''' check, so a null or unrecognised payload leaves them showing captions only.
    ''' </summary>
    Friend Sub OnTableCellSelected(ByRef MyData As Object)

        Dim MyCellRange As CellRange
        Dim MyPivotRange As PivotRange
        Dim MyArray(,) As Double
        Dim TotalValue As Double

        RLAverage.Text = UniversalMessages.msgAverage & ": "
        RLCount.Text = UniversalMessages.msgCount & ": "
        RLSum.Text = UniversalMessages.msgSum & ": "

        If MyData Is Nothing Then
            Return
        End If

        ' Select Case True runs the first case that holds. GetType equality matches exact types
        ' only, so a subclass of CellRange or PivotRange matches neither case and changes nothing.
        Select Case True
            Case MyData.GetType() Is GetType(CellRange)
                MyCellRange = CType(MyData, CellRange)

                ' Multi-cell ranges, and single cells with no style, fall through with the labels
                ' still blank.
                If MyCellRange.IsSingleCell AndAlso MyCellRange.Style IsNot Nothing Then
                    ResetStyle(MyCellRange.Style)
                End If

            Case MyData.GetType() Is GetType(PivotRange)
                MyPivotRange = CType(MyData, PivotRange)

                ' A pivot range with no data keeps the caption-only labels set above.
                If MyPivotRange.Data Is Nothing Then
                    Return
                End If

                If MyPivotRange.Data.GetType() Is GetType(DescriptiveStatistics) Then
                    ' Uses four decimals, a leading zero, a minus sign rather than parentheses for
                    ' negatives, and digit grouping. For example, a sum of 1234.5 shows as
                    ' 1,234.5000 under a culture that groups with commas.
                    RLAverage.Text = UniversalMessages.msgAverage & ": " & FormatNumber(CType(MyPivotRange.Data, DescriptiveStatistics).MeanAverage, 4, TriState.True, TriState.False, TriState.True)
                    RLCount.Text = UniversalMessages.msgCount & ": " & CType(MyPivotRange.Data, DescriptiveStatistics).Count.ToString
                    RLSum.Text = UniversalMessages.msgSum & ": " & FormatNumber(CType(MyPivotRange.Data, DescriptiveStatistics).Sum, 4, TriState.True, TriState.False, TriState.True)
                ElseIf MyPivotRange.Data.GetType() Is GetType(Double(,)) Then
                    MyArray = CType(MyPivotRange.Data, Double(,))
                    If MyArray Is Nothing Then
                        Return
                    End If

                    ' Returning on an empty array avoids dividing 0 by 0 below, which would
                    ' display NaN as the average.
                    If MyArray.Length = 0 Then
                        Return
                    End If

                    TotalValue = 0
                    ' For Each over a two-dimensional array visits every element, so the total
                    ' covers all cells regardless of shape.
                    For Each Value As Double In MyArray
                        TotalValue = TotalValue + Value
                    Next

                    ' Example: a 2x3 array holding 1 to 6 gives count 6, sum 21.0000 and average
                    ' 3.5000. Length counts every element across both dimensions, so this average
                    ' is the sum over all cells.
                    RLAverage.Text = UniversalMessages.msgAverage & ": " & FormatNumber(TotalValue / MyArray.Length, 4, TriState.True, TriState.False, TriState.True)
                    RLCount.Text = UniversalMessages.msgCount & ": " & MyArray.Length.ToString
                    RLSum.Text = UniversalMessages.msgSum & ": " & FormatNumber(TotalValue, 4, TriState.True, TriState.False, TriState.True)
                End If

        End Select

    End Sub


    ''' <summary>
    ''' One handler serves all the style items; the sender is matched by reference against each
    ''' item.
    ''' </summary>
    Private Sub OnRGTTableStyle(MySender As Object, e As EventArgs)

        Dim MyPivotTableStyle As IPivotTableStyle
        Dim MyOverwrite As Boolean
        Dim MyDescription As String
        Dim MyPivotStyle As IPivotStyle
        Dim StyleName As String
        Dim MySolutionPivotStyle As SolutionPivotStyle

        If MySender Is Nothing Then
            Return
        End If

        ' Without a current table style nothing happens, including save and load.
        MyPivotTableStyle = Me.IPivotTableStyle
        If MyPivotTableStyle Is Nothing Then
            Return
        End If

        Select Case True
            Case MySender Is RGT_TableStyle1
                MyPivotTableStyle.SetSelectedStyle(PivotTableDefaultStyles.Style1)
            Case MySender Is RGT_TableStyle2
                MyPivotTableStyle.SetSelectedStyle(PivotTableDefaultStyles.Style2)
            Case MySender Is RGT_TableStyle3
                MyPivotTableStyle.SetSelectedStyle(PivotTableDefaultStyles.Style3)
            Case MySender Is RGT_TableStyle4
                MyPivotTableStyle.SetSelectedStyle(PivotTableDefaultStyles.Style4)
            Case MySender Is RGT_TableStyle5
                MyPivotTableStyle.SetSelectedStyle(PivotTableDefaultStyles.Style5)
            Case MySender Is RGT_TableStyle6
                MyPivotTableStyle.SetSelectedStyle(PivotTableDefaultStyles.Style6)
            Case MySender Is RGT_TableStyle7
                MyPivotTableStyle.SetSelectedStyle(PivotTableDefaultStyles.Style7)
            Case MySender Is RGT_TableStyle8
                MyPivotTableStyle.SetSelectedStyle(PivotTableDefaultStyles.Style8)
            Case MySender Is RGT_TableStyle9
                MyPivotTableStyle.SetSelectedStyle(PivotTableDefaultStyles.Style9)
            Case MySender Is RGT_TableStyle10
                MyPivotTableStyle.SetSelectedStyle(PivotTableDefaultStyles.Style10)
            Case MySender Is RBTableStyleSave
                ' These defaults mean a cancelled dialog leaves the name empty, which ends the
                ' handler at the check below.
                StyleName = ""
                MyDescription = ""
                MyOverwrite = False

                MyPivotStyle = Me.IPivotStyle
                If MyPivotStyle Is Nothing Then
                    Return
                End If

                ' The values are copied out inside the Using block, before the dialog is disposed.
                Using SavePivotStyle As New DialogSavePivotStyle(Me)
                    SavePivotStyle.ShowDialog(Me)
                    If SavePivotStyle.DialogOk Then
                        StyleName = SavePivotStyle.ItemName
                        MyOverwrite = SavePivotStyle.AllowOverwrite
                        MyDescription = SavePivotStyle.ItemDescription
                    End If
                End Using

                If String.IsNullOrEmpty(StyleName) Then
                    Return
                End If

                ' With overwrite chosen, any existing registration under this name is removed
                ' before registering again.
                If MyOverwrite Then
                    SolutionClient.UnRegisterPivotStyle(StyleName)
                End If

                ' What gets saved is the style collection from IPivotStyle, not the selection held
                ' by IPivotTableStyle.
                SolutionClient.RegisterPivotStyle(StyleName, MyPivotStyle.PivotStyles, MyDescription)

            Case MySender Is RBTableStyleLoad
                MySolutionPivotStyle = Nothing

                Using MyDialogLoadPivotStyle As New DialogLoadPivotStyle(Me)
                    ' Initialise runs before the dialog is shown.
                    MyDialogLoadPivotStyle.Initialise()
                    MyDialogLoadPivotStyle.ShowDialog(Me)
                    If MyDialogLoadPivotStyle.DialogOk Then
                        MySolutionPivotStyle = MyDialogLoadPivotStyle.SolutionPivotStyle
                    End If
                End Using

                ' Cancelling, or confirming with no style returned, leaves the table style
                ' unchanged.
                If MySolutionPivotStyle Is Nothing Then
                    Return
                End If

                MyPivotTableStyle.SetSelectedStyle(MySolutionPivotStyle)

        End Select

    End Sub

End Class
