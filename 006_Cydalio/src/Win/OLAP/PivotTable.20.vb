' Turns a caller-supplied style key into one of the grid's registered CellStyle objects, so pivot
' cells can share a consistent look. The key may be a PivotTableStyles enum value, a PivotMeasure
' or a plain string, and the one method branches on the key's runtime type. Enum keys map to fixed
' entries. Some are looked up by a name string and others by passing the enum member straight to
' the Styles indexer. Measure and string keys are looked up by name and fall back to the
' "DataStyle" entry, so the code relies on those entries already being present in Styles.
Imports System.Drawing
Imports Cydalio.Common
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions

Imports Cydalio.Common.Util
Imports C1.Win.C1FlexGrid
Namespace Win.OLAP
    Partial Public MustInherit Class PivotTable
        Inherits C1.Win.C1FlexGrid.C1FlexGrid
        'This area for misc functions  
#Region " Style  "


        ''' <summary>
        ''' Returns Nothing in three cases: for a null key, for any runtime type other than the
        ''' three handled, and for an enum member with no Case below. Callers must therefore
        ''' tolerate a Nothing result. Type matching compares exact runtime types, so an instance of
        ''' a class derived from PivotMeasure never reaches the measure branch and also yields
        ''' Nothing.
        ''' </summary>
        Public Function GetSelectedStyle(ByVal MyStyle As Object) As CellStyle Implements IPivotTableStyle.GetSelectedStyle

            ' Stays Nothing unless a branch assigns it, which is how unmatched keys end up
            ' returning Nothing.
            Dim SelectedStyle As CellStyle = Nothing
            ' Used only by the measure branch, to hold the name that is then looked up in Styles.
            Dim MeasureName As String

            ' Shared by the measure and string branches; it holds the raw lookup result so it can
            ' be tested before falling back to DataStyle.
            Dim o As CellStyle

            ' This guard is needed because the Select below calls GetType on the argument, which
            ' would throw on a null reference.
            If MyStyle Is Nothing Then
                Return Nothing
            End If

            ' GetType gives the exact runtime type and each Case compares Type objects for
            ' equality. A boxed enum value matches the first branch and a String matches the last;
            ' anything else falls through all three.
            Select Case MyStyle.GetType()
                Case GetType(PivotTableStyles)
                    ' Converts the boxed value back to the enum so that its individual members can
                    ' be matched.
                    Select Case CType(MyStyle, PivotTableStyles)
                        ' The header, data and segment members resolve through named entries in
                        ' Styles. These names must match the keys the styles were registered under
                        ' exactly.
                        Case PivotTableStyles.Style_FixedColumnHeader

                            SelectedStyle = CType(Me.Styles.Item("FixedColumnHeaderStyle"), CellStyle)
                        Case PivotTableStyles.Style_FixedColumnHeaderParent

                            SelectedStyle = CType(Me.Styles.Item("FixedColumnHeaderStyleParent"), CellStyle)
                        Case PivotTableStyles.Style_FixedRowHeader

                            SelectedStyle = CType(Me.Styles.Item("FixedRowHeaderStyle"), CellStyle)
                        Case PivotTableStyles.Style_FixedRowHeaderParent

                            SelectedStyle = CType(Me.Styles.Item("FixedRowHeaderStyleParent"), CellStyle)
                        ' Style_FixedHeader reads the same "FixedColumnHeaderStyle" entry as
                        ' Style_FixedColumnHeader, so changing that one style changes both kinds
                        ' of header cell.
                        Case PivotTableStyles.Style_FixedHeader

                            SelectedStyle = CType(Me.Styles.Item("FixedColumnHeaderStyle"), CellStyle)
                        Case PivotTableStyles.Style_Data

                            SelectedStyle = CType(Me.Styles.Item("DataStyle"), CellStyle)
                        Case PivotTableStyles.Style_DataParentRow

                            SelectedStyle = CType(Me.Styles.Item("DataStyleParentRow"), CellStyle)
                        Case PivotTableStyles.Style_DataParentColumn

                            SelectedStyle = CType(Me.Styles.Item("DataStyleParentColumn"), CellStyle)
                        ' The ten segment members, A to J, each map one-to-one onto a
                        ' "SegmentStyle" entry with the same letter; for example, Style_SegmentC
                        ' reads "SegmentStyleC".
                        Case PivotTableStyles.Style_SegmentA

                            SelectedStyle = CType(Me.Styles.Item("SegmentStyleA"), CellStyle)
                        Case PivotTableStyles.Style_SegmentB

                            SelectedStyle = CType(Me.Styles.Item("SegmentStyleB"), CellStyle)
                        Case PivotTableStyles.Style_SegmentC

                            SelectedStyle = CType(Me.Styles.Item("SegmentStyleC"), CellStyle)
                        Case PivotTableStyles.Style_SegmentD

                            SelectedStyle = CType(Me.Styles.Item("SegmentStyleD"), CellStyle)
                        Case PivotTableStyles.Style_SegmentE

                            SelectedStyle = CType(Me.Styles.Item("SegmentStyleE"), CellStyle)
                        Case PivotTableStyles.Style_SegmentF

                            SelectedStyle = CType(Me.Styles.Item("SegmentStyleF"), CellStyle)
                        Case PivotTableStyles.Style_SegmentG

                            SelectedStyle = CType(Me.Styles.Item("SegmentStyleG"), CellStyle)
                        Case PivotTableStyles.Style_SegmentH

                            SelectedStyle = CType(Me.Styles.Item("SegmentStyleH"), CellStyle)
                        Case PivotTableStyles.Style_SegmentI

                            SelectedStyle = CType(Me.Styles.Item("SegmentStyleI"), CellStyle)
                        Case PivotTableStyles.Style_SegmentJ

                            SelectedStyle = CType(Me.Styles.Item("SegmentStyleJ"), CellStyle)
                        ' From here on the enum member itself, not a name string, is passed to the
                        ' Styles indexer, unlike the cases above. These entries are therefore
                        ' located through the enum member and not through a registered name.
                        Case PivotTableStyles.Style_DataTrend

                            SelectedStyle = CType(Me.Styles(PivotTableStyles.Style_DataTrend), CellStyle)
                        Case PivotTableStyles.Style_DataGraph
                            SelectedStyle = CType(Me.Styles(PivotTableStyles.Style_DataGraph), CellStyle)
                        Case PivotTableStyles.Style_DataActual

                            SelectedStyle = CType(Me.Styles(PivotTableStyles.Style_DataActual), CellStyle)
                        Case PivotTableStyles.Style_RankAbsolute

                            SelectedStyle = CType(Me.Styles(PivotTableStyles.Style_RankAbsolute), CellStyle)
                        Case PivotTableStyles.Style_RankRelative

                            SelectedStyle = CType(Me.Styles(PivotTableStyles.Style_RankRelative), CellStyle)
                        Case PivotTableStyles.Style_RankGraph

                            SelectedStyle = CType(Me.Styles(PivotTableStyles.Style_RankGraph), CellStyle)
                        ' Occurrences, sums, difference, average, standard deviation, max, min,
                        ' rank and sparkline members each come in Top, Bottom, Left and Right
                        ' variants. Each variant resolves to its own entry rather than sharing one
                        ' per kind.
                        Case PivotTableStyles.Style_OccurencesLeft

                            SelectedStyle = CType(Me.Styles(PivotTableStyles.Style_OccurencesLeft), CellStyle)
                        Case PivotTableStyles.Style_OccurencesRight

                            SelectedStyle = CType(Me.Styles(PivotTableStyles.Style_OccurencesRight), CellStyle)
                        Case PivotTableStyles.Style_OccurencesBottom

                            SelectedStyle = CType(Me.Styles(PivotTableStyles.Style_OccurencesBottom), CellStyle)
                        Case PivotTableStyles.Style_OccurencesTop

                            SelectedStyle = CType(Me.Styles(PivotTableStyles.Style_OccurencesTop), CellStyle)
                        Case PivotTableStyles.Style_SumsBottom

                            SelectedStyle = CType(Me.Styles(PivotTableStyles.Style_SumsBottom), CellStyle)
                        Case PivotTableStyles.Style_SumsTop

                            SelectedStyle = CType(Me.Styles(PivotTableStyles.Style_SumsTop), CellStyle)
                        Case PivotTableStyles.Style_SumsLeft

                            SelectedStyle = CType(Me.Styles(PivotTableStyles.Style_SumsLeft), CellStyle)
                        Case PivotTableStyles.Style_SumsRight

                            SelectedStyle = CType(Me.Styles(PivotTableStyles.Style_SumsRight), CellStyle)
                        Case PivotTableStyles.Style_DifferenceTop

                            SelectedStyle = CType(Me.Styles(PivotTableStyles.Style_DifferenceTop), CellStyle)
                        Case PivotTableStyles.Style_DifferenceBottom

                            SelectedStyle = CType(Me.Styles(PivotTableStyles.Style_DifferenceBottom), CellStyle)
                        Case PivotTableStyles.Style_DifferenceLeft

                            SelectedStyle = CType(Me.Styles(PivotTableStyles.Style_DifferenceLeft), CellStyle)
                        Case PivotTableStyles.Style_DifferenceRight

                            SelectedStyle = CType(Me.Styles(PivotTableStyles.Style_DifferenceRight), CellStyle)
                        Case PivotTableStyles.Style_AverageTop

                            SelectedStyle = CType(Me.Styles(PivotTableStyles.Style_AverageTop), CellStyle)
                        Case PivotTableStyles.Style_AverageBottom

                            SelectedStyle = CType(Me.Styles(PivotTableStyles.Style_AverageBottom), CellStyle)
                        Case PivotTableStyles.Style_AverageLeft

                            SelectedStyle = CType(Me.Styles(PivotTableStyles.Style_AverageLeft), CellStyle)
                        Case PivotTableStyles.Style_AverageRight

                            SelectedStyle = CType(Me.Styles(PivotTableStyles.Style_AverageRight), CellStyle)
                        Case PivotTableStyles.Style_STDDevTop

                            SelectedStyle = CType(Me.Styles(PivotTableStyles.Style_STDDevTop), CellStyle)
                        Case PivotTableStyles.Style_STDDevBottom

                            SelectedStyle = CType(Me.Styles(PivotTableStyles.Style_STDDevBottom), CellStyle)
                        Case PivotTableStyles.Style_STDDevLeft

                            SelectedStyle = CType(Me.Styles(PivotTableStyles.Style_STDDevLeft), CellStyle)
                        Case PivotTableStyles.Style_STDDevRight

                            SelectedStyle = CType(Me.Styles(PivotTableStyles.Style_STDDevRight), CellStyle)
                        Case PivotTableStyles.Style_MaxTop

                            SelectedStyle = CType(Me.Styles(PivotTableStyles.Style_MaxTop), CellStyle)
                        Case PivotTableStyles.Style_MaxBottom

                            SelectedStyle = CType(Me.Styles(PivotTableStyles.Style_MaxBottom), CellStyle)
                        Case PivotTableStyles.Style_MaxLeft

                            SelectedStyle = CType(Me.Styles(PivotTableStyles.Style_MaxLeft), CellStyle)
                        Case PivotTableStyles.Style_MaxRight

                            SelectedStyle = CType(Me.Styles(PivotTableStyles.Style_MaxRight), CellStyle)
                        Case PivotTableStyles.Style_MinTop

                            SelectedStyle = CType(Me.Styles(PivotTableStyles.Style_MinTop), CellStyle)
                        Case PivotTableStyles.Style_MinBottom

                            SelectedStyle = CType(Me.Styles(PivotTableStyles.Style_MinBottom), CellStyle)
                        Case PivotTableStyles.Style_MinLeft

                            SelectedStyle = CType(Me.Styles(PivotTableStyles.Style_MinLeft), CellStyle)
                        Case PivotTableStyles.Style_MinRight

                            SelectedStyle = CType(Me.Styles(PivotTableStyles.Style_MinRight), CellStyle)
                        Case PivotTableStyles.Style_RankTop

                            SelectedStyle = CType(Me.Styles(PivotTableStyles.Style_RankTop), CellStyle)
                        Case PivotTableStyles.Style_RankBottom

                            SelectedStyle = CType(Me.Styles(PivotTableStyles.Style_RankBottom), CellStyle)
                        Case PivotTableStyles.Style_RankLeft

                            SelectedStyle = CType(Me.Styles(PivotTableStyles.Style_RankLeft), CellStyle)
                        Case PivotTableStyles.Style_RankRight

                            SelectedStyle = CType(Me.Styles(PivotTableStyles.Style_RankRight), CellStyle)
                        Case PivotTableStyles.Style_SparkLinesTop

                            SelectedStyle = CType(Me.Styles(PivotTableStyles.Style_SparkLinesTop), CellStyle)
                        Case PivotTableStyles.Style_SparkLinesBottom

                            SelectedStyle = CType(Me.Styles(PivotTableStyles.Style_SparkLinesBottom), CellStyle)
                        Case PivotTableStyles.Style_SparkLinesLeft

                            SelectedStyle = CType(Me.Styles(PivotTableStyles.Style_SparkLinesLeft), CellStyle)
                        Case PivotTableStyles.Style_SparkLinesRight

                            SelectedStyle = CType(Me.Styles(PivotTableStyles.Style_SparkLinesRight), CellStyle)
                        ' The three colour-named rank members use the same direct enum lookup as
                        ' the positional rank members above.
                        Case PivotTableStyles.Style_RankSkyBlue

                            SelectedStyle = CType(Me.Styles(PivotTableStyles.Style_RankSkyBlue), CellStyle)
                        Case PivotTableStyles.Style_RankCoral

                            SelectedStyle = CType(Me.Styles(PivotTableStyles.Style_RankCoral), CellStyle)
                        Case PivotTableStyles.Style_RankGoldenRod

                            SelectedStyle = CType(Me.Styles(PivotTableStyles.Style_RankGoldenRod), CellStyle)
                        ' Percent-in-set and percent-in-series also have four positional variants
                        ' each, again with one entry apiece.
                        Case PivotTableStyles.Style_PercentInSetBottom

                            SelectedStyle = CType(Me.Styles(PivotTableStyles.Style_PercentInSetBottom), CellStyle)
                        Case PivotTableStyles.Style_PercentInSetTop

                            SelectedStyle = CType(Me.Styles(PivotTableStyles.Style_PercentInSetTop), CellStyle)
                        Case PivotTableStyles.Style_PercentInSetLeft

                            SelectedStyle = CType(Me.Styles(PivotTableStyles.Style_PercentInSetLeft), CellStyle)
                        Case PivotTableStyles.Style_PercentInSetRight

                            SelectedStyle = CType(Me.Styles(PivotTableStyles.Style_PercentInSetRight), CellStyle)
                        Case PivotTableStyles.Style_PercentInSeriesBottom

                            SelectedStyle = CType(Me.Styles(PivotTableStyles.Style_PercentInSeriesBottom), CellStyle)
                        Case PivotTableStyles.Style_PercentInSeriesTop

                            SelectedStyle = CType(Me.Styles(PivotTableStyles.Style_PercentInSeriesTop), CellStyle)
                        Case PivotTableStyles.Style_PercentInSeriesLeft

                            SelectedStyle = CType(Me.Styles(PivotTableStyles.Style_PercentInSeriesLeft), CellStyle)
                        Case PivotTableStyles.Style_PercentInSeriesRight

                            SelectedStyle = CType(Me.Styles(PivotTableStyles.Style_PercentInSeriesRight), CellStyle)
                        ' Any enum member not listed above lands here and leaves SelectedStyle as
                        ' Nothing; it does not fall back to DataStyle the way measures and strings
                        ' do.
                        Case Else
                    End Select
                ' A measure's style is registered under its Name. When no
                ' style exists under that Name the measure gets DataStyle, so measures without
                ' custom formatting still render as plain data cells.
                Case GetType(PivotMeasure)
                    ' Only the measure's Name takes part in the lookup, so two measures with the
                    ' same Name share one style entry.
                    MeasureName = CType(MyStyle, PivotMeasure).Name
                    ' The lookup result goes into o first rather than straight into SelectedStyle,
                    ' so the fallback test below can see whether a named entry exists.
                    o = CType(Me.Styles.Item(MeasureName), CellStyle)
                    ' For example, a measure named "Revenue" with no "Revenue" entry gets
                    ' DataStyle, while a measure whose Name is registered gets its own style.
                    If o Is Nothing Then
                        SelectedStyle = CType(Me.Styles.Item("DataStyle"), CellStyle)
                    Else
                        SelectedStyle = o
                    End If

                ' Strings follow the same rule as measures, so a caller can pass a measure name
                ' directly without building a PivotMeasure object.
                Case GetType(System.String)
                    ' This cast cannot fail, because the Case has already proved that the runtime
                    ' type is String.
                    Dim MyStyleStr As String = CType(MyStyle, String)
                    'check for measure style
                    o = CType(Me.Styles.Item(MyStyleStr), CellStyle)
                    ' An unregistered name such as "Missing" therefore still gets DataStyle, and
                    ' the branch only yields Nothing if DataStyle itself is absent.
                    If o Is Nothing Then
                        SelectedStyle = CType(Me.Styles.Item("DataStyle"), CellStyle)
                    Else
                        SelectedStyle = o
                    End If



            End Select

            ' This is the single exit point. Every matched branch has written SelectedStyle, and
            ' every unmatched path leaves it at Nothing.
            Return SelectedStyle


        End Function
#End Region

    End Class
End Namespace
