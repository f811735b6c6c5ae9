' Left out (README): the older single-table window (PowerWindow and PowerPanels replaced it): nothing that builds creates it.
Imports Cydalio.Common.Math.Statistics
Imports System.Math
Imports Cydalio.Common.ReportingHelper
Imports C1.Win.C1Chart
Imports C1.C1Excel
Imports C1.C1Report
Imports Cydalio.Common
Imports Cydalio.Common.Math
Imports Cydalio.Win.Common
Imports Cydalio.Olap.Data
Imports Lormetro.Session
Imports System.Drawing.Printing
Imports C1.Win.C1InputPanel
Imports Cydalio.Win.Controls
Imports C1.Win.C1Ribbon
Imports C1.Win.C1SuperTooltip
Imports Cydalio.Win.Controls.Trees
Imports Cydalio.Win.Controls.Grid
Imports Cydalio.Win.Controls.Plugins
Imports Cydalio.Win.Controls.Metafiles
Imports Cydalio.Win.Controls.Panels
Imports C1.Win.C1Report
Imports Cydalio.Win.Controls.Html
Imports Cydalio.Win.Controls.Editors

Partial Public Class PivotTableWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "Ribbon"

    ''' <summary>
    ''' Ribbon handlers that restyle the grid's selected cells and show figures for the current
    ''' selection. The font-color and alignment handlers share one pattern. They exit while
    ''' mvarStyleFieldChanged is set or mvarFirstPass is true, read the style from GetSelectedStyle,
    ''' change one property, and hand the style back to SetSelectedStyle, with any exception routed
    ''' to HandleException. OnTableCellSelected first resets the three status buttons to bare
    ''' labels. It then fills them from a PivotRange's data, which is either a DescriptiveStatistics
    ''' object or a Double(,) array, while a CellRange that is a single styled cell goes to
    ''' OnSelectedStyle instead.
    ''' </summary>
    Private Sub OnRBForeColorChanged(ByVal MySender As Object, ByVal e As EventArgs)

        'Ribbon Foreground Color Changed
        If MySender Is Me.cnvFontColor Or MySender Is Me.oln2FontColor Then

            ' The guard flags are checked before the style is read, so nothing is fetched or
            ' written back while either one blocks the change.
            If mvarStyleFieldChanged Then Exit Sub

            If Not mvarFirstPass Then

                Try

                    Dim SelectedStyle As C1.Win.C1FlexGrid.CellStyle

                    SelectedStyle = GetSelectedStyle()

                    ' When GetSelectedStyle returns Nothing, the color change is dropped without
                    ' any error message.
                    If SelectedStyle IsNot Nothing Then

                        'Foreground
                        If MySender Is Me.cnvFontColor Then
                            ' The color comes from whichever of the two pickers raised the event,
                            ' so both pickers set the same style property.
                            SelectedStyle.ForeColor = Me.cnvFontColor.Color
                        ElseIf MySender Is Me.oln2FontColor Then
                            SelectedStyle.ForeColor = Me.oln2FontColor.Color
                        End If

                        ' The edited style only takes effect once it is passed back through
                        ' SetSelectedStyle.
                        SetSelectedStyle(SelectedStyle)

                    End If

                Catch ex As Exception
                    Me.HandleException("Could not change font color.")
                End Try

            End If

        End If

    End Sub

    ''' <summary>
    ''' The sender can be one of the alignment buttons or a boxed Integer code from 1 to 10. Any
    ''' other sender matches no case, and the style is then written back unchanged.
    ''' </summary>
    Private Sub OnRTBAlignment(ByVal MySender As Object, ByVal e As EventArgs)

        If mvarStyleFieldChanged Then Exit Sub

        If Not mvarFirstPass Then

            Try

                Dim SelectedStyle As C1.Win.C1FlexGrid.CellStyle = Me.GetSelectedStyle
                If SelectedStyle Is Nothing Then Exit Sub

                'Change Alignment
                Select Case True
                    ' Select Case True takes the first case whose test is True.
                    ' Integer.Equals(Object) only matches a boxed Integer, so a code passed as
                    ' another numeric type, such as Long, falls through every case.
                    Case 1.Equals(MySender), Me.rtbSelectionAlignCenterH.Equals(MySender)
                        SelectedStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                    Case 2.Equals(MySender), Me.rtbSelectionAlignLeft.Equals(MySender)
                        SelectedStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                    Case 3.Equals(MySender), Me.rtbSelectionAlignRight.Equals(MySender)
                        SelectedStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                    ' Codes 2 and 4 give the same LeftCenter alignment, and codes 6 and 7 both
                    ' give LeftTop.
                    Case 4.Equals(MySender)
                        SelectedStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                    Case 5.Equals(MySender)
                        SelectedStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom
                    Case 6.Equals(MySender)
                        SelectedStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftTop
                    Case 7.Equals(MySender), Me.oln2AlignTopLeft.Equals(MySender)
                        SelectedStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftTop
                    Case 8.Equals(MySender)
                        SelectedStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterTop
                    Case 9.Equals(MySender)
                        SelectedStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightTop
                    Case 10.Equals(MySender)
                        SelectedStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.GeneralTop
                End Select

                'Apply New Settings
                Me.SetSelectedStyle(SelectedStyle)

            Catch ex As Exception
                Me.HandleException("Could not align content.")
            End Try

        End If

    End Sub

    Private Sub OnSelectedStyle(ByVal MyStyle As C1.Win.C1FlexGrid.CellStyle)

    End Sub

    Friend Sub OnTableCellSelected(ByRef MyData As Object)

        ' The labels are reset before any check, so a Nothing or unrecognized selection leaves
        ' them showing only their prefixes.
        Me.btnCellInfoNumValue.Text = "Average: "
        Me.btnCellInfoValue.Text = "Count: "
        Me.btnCellInfoTotal.Text = "Sum: "

        If MyData Is Nothing Then Exit Sub

        Dim Rng As C1.Win.C1FlexGrid.CellRange

        Select Case True

            ' The type tests compare exact runtime types, so a subclass of CellRange or PivotRange
            ' matches neither case.
            Case MyData.GetType Is GetType(C1.Win.C1FlexGrid.CellRange)

                Rng = MyData

                If Rng.IsSingleCell AndAlso Rng.Style IsNot Nothing Then

                    Me.OnSelectedStyle(Rng.Style)

                End If

            Case MyData.GetType Is GetType(PivotRange)

                Dim PvtRng As PivotRange = MyData
                If PvtRng.Data IsNot Nothing Then

                    If PvtRng.Data.GetType Is GetType(DescriptiveStatistics) Then

                        Dim DisStatistics As DescriptiveStatistics = DirectCast(PvtRng.Data, DescriptiveStatistics)
                        ' Mean and Total are formatted through ObjectToString with 4 as its
                        ' precision argument, while N is shown through its plain ToString.
                        Me.btnCellInfoNumValue.Text = "Average: " & ObjectToString(DisStatistics.Mean, 4, TriState.True, TriState.False, TriState.True)
                        Me.btnCellInfoValue.Text = "Count: " & DisStatistics.N.ToString
                        Me.btnCellInfoTotal.Text = "Sum: " & ObjectToString(DisStatistics.Total, 4, TriState.True, TriState.False, TriState.True)

                    ElseIf PvtRng.Data.GetType Is GetType(Double(,)) Then

                        Dim CellValues As Double(,) = PvtRng.Data

                        ' Length is used as the condition, so an empty array (Length 0) leaves the
                        ' labels at their prefixes.
                        If CellValues IsNot Nothing AndAlso CellValues.Length Then

                            Dim DistributionSum As Double = 0
                            Dim DistributionValueHolder As Double

                            ' For Each visits every element of the two-dimensional array. For
                            ' {{1,2},{3,6}} the sum is 12, the count is 4 and the average is 3.
                            For Each DistributionValue As Object In CellValues

                                DistributionValueHolder = CDbl(DistributionValue)
                                DistributionSum += DistributionValueHolder

                            Next

                            ' A zero sum leaves the labels at their bare prefixes, even when the
                            ' array holds values such as {-1, 1}.
                            If DistributionSum <> 0 Then

                                Me.btnCellInfoNumValue.Text = "Average: " & ObjectToString(DistributionSum / CellValues.Length, 4, TriState.True, TriState.False, TriState.True)

                                Me.btnCellInfoValue.Text = "Count: " & CellValues.Length.ToString

                                Me.btnCellInfoTotal.Text = "Sum: " & ObjectToString(DistributionSum, 4, TriState.True, TriState.False, TriState.True)

                            End If

                        End If

                    End If

                End If

        End Select

    End Sub

#End Region

End Class
